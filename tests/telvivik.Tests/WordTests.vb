Imports System.IO
Imports telvivik

'启动、近义反义、造句、结果库、网络与背景、关于
Public Class WordTests
    ''' <summary>
    ''' xUnit creates a new instance for every test, so each test works against a freshly started
    ''' program.
    ''' </summary>
    Public Sub New()
        StartProgram()
    End Sub

    <Fact>
    Public Sub StartShowsTrialWindowAndTree()
        Assert.Equal("清词丽句 V1.0 - 试用版", Ui(Function() MeNet.Text))
        Assert.True(Ui(Function() MeNet.Visible))
        ' The program starts with the network link on and unregistered, which matches the
        ' trial-version title checked above.
        Assert.True(netLink)
        Assert.False(blnReg)
        Assert.Equal("音码 词目 词义 字数 句子 叠字 结构 词性 趣味 分类 英语 娱乐", Ui(Function() String.Join(" ", MeNet.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))))
    End Sub

    <Fact>
    Public Sub NearAndOppositeWords()
        SelectNode("字数\2字")
        ClickWord("高兴")
        Click(MeNet.LabelJy)
        ' The near-word result lists the chosen word itself first, followed by its near words.
        Assert.Equal({"高兴", "快乐", "愉快", "开心"}, GridWords())
        ClickWord("快乐")
        Click(MeNet.LabelFy)
        Assert.Equal({"悲伤", "难过"}, GridWords())
        SelectNode("叠字\AA")
        ClickWord("星星")
        ' Answer returns the text of the message shown while the action runs; AA-pattern words
        ' have no near-word data.
        Assert.Equal("没有查到数据！", Answer(Sub() Click(MeNet.LabelJy)))
    End Sub

    <Fact>
    Public Sub SentenceUse()
        SelectNode("字数\2字")
        ClickWord("快乐")
        Click(MeNet.LabelZj)
        Assert.Contains("祝你生日快乐！", Ui(Function() MeNet.RichTextBox1.Text))
        ClickWord("星星")
        Click(MeNet.LabelZj)
        ' Words with no example sentence leave the message in the status text instead of the rich
        ' text box.
        Assert.Equal("暂未提供！", MeNet.mnuText.Text)
    End Sub

    <Fact>
    Public Sub ResultLibrary()
        SelectNode("字数\4字")
        Assert.True(Ui(Function() MeNet.RadXk.Enabled))
        ' RadXk is enabled only after a search, here the 4-character one; clicking it fills the
        ' result library.
        Click(MeNet.RadXk)
        Assert.Equal("更新成功！", MeNet.mnuText.Text)
        '以后的搜索在结果库 cxjg 中进行
        SelectNode("叠字\ABCA")
        Assert.Equal({"天外有天", "人外有人", "数不胜数"}, GridWords())
        SelectNode("叠字\AA")
        ' AA words were not part of the 4-character result, so the search in the result library
        ' finds nothing.
        Assert.Equal("库中可能无此数据！", MeNet.mnuText.Text)
        SelectNode("叠字\ABCA")
        Click(MeNet.RadYk)
        Click(MeNet.RadXk)
        ' Switching back to the new library is refused while the current result list is short.
        Assert.Equal("词目数少无需到新库中搜索！", MeNet.mnuText.Text)
        '原库仍是选定的库
        SelectNode("叠字\AA")
        ' The original library is searched again, so the AA node returns its full three words.
        Assert.Equal(3, GridWords().Count)
    End Sub

    <Fact>
    Public Sub WebListAndBackgrounds()
        ' The browser launch is reported on Console.Error, which is captured and then restored in
        ' Finally so later tests write normally.
        Dim err As New StringWriter, old As TextWriter = Console.Error
        Console.SetError(err)
        Try
            Ui(Sub() MeNet.ListBox4.SelectedItem = "帮助")
        Finally
            Console.SetError(old)
        End Try
        Assert.Contains("browser: http://www.maker-site.example/telvivik/telvivik_help.htm", err.ToString())
        SelectNode("字数\2字")
        ClickWord("高兴")
        Click(MeNet.LabelWj)
        ' Unregistered copies refuse the built-in web search and point to a manual search.
        Assert.Equal("未注册时用IE人工搜索！", MeNet.mnuText.Text)
        Ui(Sub() MeNet.ListBox4.SelectedItem = "黑色背景")
        Assert.Equal(MeGame.Panel1.Size, backImg.Size)
        ' The item at index 2 is reserved for administrators and only shows a message.
        Assert.Equal("此系管理员使用！", Answer(Sub() MeNet.ListBox4.SelectedIndex = 2))
    End Sub

    <Fact>
    Public Sub AboutShowsTitleLine()
        Ui(Sub() MeNet.mnuAbout.PerformClick())
        Dim about As Form = Ui(Function() Application.OpenForms.Cast(Of Form).First(Function(f) f.Text = "关于清词丽句"))
        ' The About window's first control carries the program title held in winTitle.
        Assert.Equal(winTitle, Ui(Function() about.Controls(0).Text))
        Ui(Sub() about.Close())
    End Sub
End Class
