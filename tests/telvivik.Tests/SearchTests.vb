Imports System.IO
Imports telvivik

'按类浏览、输入搜索、英语、显示词目
Public Class SearchTests
    ''' <summary>
    ''' The program is started once for the whole run, so each search here begins from the node and
    ''' grid the last test left.
    ''' </summary>
    Public Sub New()
        StartProgram()
    End Sub

    <Fact>
    Public Sub BrowseByLength()
        SelectNode("字数\4字")
        ' The count of 130 depends on the data copied from run\data.
        Assert.Equal("查到记录数：130", MeNet.mnuText.Text)
        Assert.Contains("一马当先", GridWords())
    End Sub

    <Fact>
    Public Sub BrowseSentencesPatternsAndThemes()
        SelectNode("句子\10字")
        Assert.Contains("床前明月光，疑是地上霜", GridWords())
        SelectNode("叠字\ABCA")
        ' An exact match also fixes the grid order, which is row by row.
        Assert.Equal({"天外有天", "人外有人", "数不胜数"}, GridWords())
        SelectNode("结构\动宾式")
        Assert.Contains("就事论事", GridWords())
        SelectNode("词性\形容词")
        Assert.Contains("美丽", GridWords())
        SelectNode("趣味\动物类\走兽类")
        Assert.Contains("守株待兔", GridWords())
        ' Every listed word must contain at least one of these characters.
        Assert.All(GridWords(), Sub(w) Assert.True(w.IndexOfAny("马麝熊骆驼豹豺狗狐狼鼠兔猴兽骡驴牛猪羊鹿象猫耗子狮犬虎蝙蝠".ToCharArray()) >= 0))
        SelectNode("分类")
        Assert.Equal("还在建设中，敬请期待！", MeNet.mnuText.Text)
    End Sub

    <Fact>
    Public Sub TypedSearches()
        SelectNode("音码")
        ' The Y child must already exist under 音码 before it is selected by path.
        Assert.Contains("Y", Ui(Function() MeNet.TreeView1.SelectedNode.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList()))
        SelectNode("音码\Y")
        Search("ymdx")
        Assert.Equal({"一马当先"}, GridWords())
        '没有选中结点时仍按音码搜索
        Ui(Sub() MeNet.TreeView1.SelectedNode = Nothing)
        Search("ymdx")
        Assert.Equal({"一马当先"}, GridWords())
        '临时目录中留有上次的数据副本时照样查询，数据文件不丢
        File.WriteAllText(DirPath & "tempImg\hzck.db", "")
        SelectNode("词目\第一个字")
        Search("春")
        Assert.True(File.Exists(DirPath & "data\hzck.db"))
        Assert.Contains("春暖花开", GridWords())
        Assert.All(GridWords(), Sub(w) Assert.StartsWith("春", w))
        SelectNode("词目\最后一字")
        Search("兔")
        ' Both words are expected in this order, which pins the sort of the result.
        Assert.Equal({"小白兔", "守株待兔"}, GridWords())
        SelectNode("词义\按词义")
        Search("高兴")
        Assert.Contains("眉开眼笑", GridWords())
        Search("没有这样的意思")
        Assert.Equal("库中可能无此数据！", MeNet.mnuText.Text)
        ' Entering the status text itself as a search is met with a prompt instead of a query.
        Search("查到记录数：3")
        Assert.Equal("此处请输入自己的内容！", MeNet.mnuText.Text)
    End Sub

    <Fact>
    Public Sub EnglishSearches()
        SelectNode("英语\相似词")
        ' The node alone shows the prompt. Length limits follow: three characters for 相似词 and two
        ' for 同根词.
        Assert.Equal("输入完整单词！", MeNet.mnuText.Text)
        Search("cat")
        Assert.Equal({"cat", "cut", "hat", "bat", "car"}, GridWords())
        Search("ca")
        Assert.Equal("至少要三个字符！", MeNet.mnuText.Text)
        SelectNode("英语\同根词")
        Search("port")
        Assert.Equal({"port", "import", "export", "transport", "report", "support"}, GridWords())
        Search("p")
        Assert.Equal("至少要二个字符！", MeNet.mnuText.Text)
        SelectNode("英语\相关词")
        Search("happy")
        Assert.Contains("joy", GridWords())
        SelectNode("英语\按中文")
        Search("的")
        Assert.Equal({"active", "happy", "glad", "sad"}, GridWords())
        '英语词目显示单词及其 FJ；一行结果立即打开
        Search("快乐")
        Assert.Equal({"happy", "joy"}, GridWords())
        ' The text is the word with underscores, the plain word, then the message that the meaning
        ' could not be shown, joined by CRLF.
        Assert.Equal("happ_y" & vbCrLf & "happy" & vbCrLf & "词意因故未能显示！", Ui(Function() MeNet.RichTextBox1.Text))
        SelectNode("英语\单词")
        Search("act")
        ClickWord("action")
        Assert.StartsWith("act_ion" & vbCrLf & "action", Ui(Function() MeNet.RichTextBox1.Text))
        ' LabSeek must stay usable after a word is opened from the grid.
        Assert.True(Ui(Function() MeNet.LabSeek.Enabled))
        '只有一个词也列出并立即打开
        Search("flo")
        Assert.Equal({"flower"}, GridWords())
        Assert.Contains(vbCrLf & "flower" & vbCrLf, Ui(Function() MeNet.RichTextBox1.Text))
    End Sub

    <Fact>
    Public Sub ShowWord()
        SelectNode("叠字\AABB")
        ClickWord("高高兴兴")
        Dim txt As String = Ui(Function() MeNet.RichTextBox1.Text)
        Assert.Contains("gāo gāo xìng xìng", txt)
        Assert.Contains("高高兴兴", txt)
        Assert.Contains("词意因故未能显示！", txt)
        '只有一条结果时立即打开
        SelectNode("音码\Y")
        Search("ymdx")
        ' With one result the word opens without a click, so the text box already holds it.
        Assert.Contains("一马当先", Ui(Function() MeNet.RichTextBox1.Text))
    End Sub
End Class
