Imports System.IO
Imports System.Reflection
Imports telvivik

'词语接龙、词句配对、词句竞猜、词语魔方，及它们所依的规则
Public Class GameTests
    ''' <summary>
    ''' xUnit builds a new GameTests for each test, but StartProgram returns at once after the first
    ''' call, so every test drives the same running program, the same MeNet and the same copied run
    ''' directory, and state left by one test is seen by the next.
    ''' </summary>
    Public Sub New()
        StartProgram()
    End Sub

    ''' <summary>
    ''' Reads a non-public instance field of FormGame from the current MeGame by reflection and
    ''' casts it to T. The name must match the field exactly, or GetField returns Nothing and the
    ''' call throws. The read happens on the test thread, not through Ui.
    ''' </summary>
    Private Shared Function Field(Of T)(ByVal name As String) As T
        Return CType(GetType(FormGame).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(MeGame), T)
    End Function

    ''' <summary>
    ''' Control.OnMouseDown, OnMouseMove and OnMouseUp are protected, so they are called by
    ''' reflection on Panel1 with kind giving the suffix. The panel then raises its mouse event to
    ''' the form's handlers on the UI thread as for a left button, one click, at panel coordinates
    ''' (x, y).
    ''' </summary>
    Private Shared Sub Mouse(ByVal kind As String, ByVal x As Integer, ByVal y As Integer)
        Ui(Sub() GetType(Control).GetMethod("On" & kind, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MeGame.Panel1, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)}))
    End Sub

    '接龙结果中前一条的末字是后一条的首字
    Private Shared Function Chain() As String()
        ' RemoveEmptyEntries drops the empty item a trailing or doubled comma would leave, so only
        ' real entries are checked against each other.
        Dim cys() As String = MeGame.TextBox11.Text.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        For i As Integer = 1 To cys.Length - 1
            ' Right and Left with length 1 compare single characters: the last of item i-1 must
            ' equal the first of item i.
            Assert.Equal(Strings.Right(cys(i - 1), 1), Strings.Left(cys(i), 1))
        Next
        Return cys
    End Function

    <Fact>
    Public Sub WordChain()
        SelectNode("娱乐\词语接龙\线形接龙")
        Assert.Equal("词语接龙", MeGame.Text)
        Assert.Contains("一", GridWords())
        Search("一")
        Dim cys() As String = Chain()
        Assert.StartsWith("一", cys(0))
        Assert.True(cys.Length > 1)
        Assert.True(MeGame.rnuJlzm.Enabled)
        '接龙文字添加到桌面
        Dim wallNew As String = NewWallpaper()
        ' wallNew was deleted beforehand, so File.Exists proves this click wrote it. The second
        ' click, with an empty registry Wallpaper, must write pic\sjback_new.bmp instead.
        Ui(Sub() MeGame.rnuJlzm.PerformClick())
        Assert.True(File.Exists(wallNew))
        WithoutWallpaper(Sub() Ui(Sub() MeGame.rnuJlzm.PerformClick()))
        Assert.True(File.Exists(DirPath & "pic\sjback_new.bmp"))
        ' The two searches expect different messages: one for a failed search and one asking for a
        ' character from the table, so the two cases must stay apart.
        Search("香")
        Assert.Equal("搜索失败！", MeNet.mnuText.Text)
        Search("猫")
        Assert.Equal("请输入表格中有的文字！", MeNet.mnuText.Text)

        SelectNode("娱乐\词语接龙\环形接龙")
        Search("一")
        cys = Chain()
        Assert.StartsWith("一", cys(0))
        ' In the ring mode the result must also end with the searched character, besides chaining
        ' item to item.
        Assert.EndsWith("一", cys(cys.Length - 1))
        Search("马")
        Assert.Equal("请另选字或增大接龙深度！", MeNet.mnuText.Text)

        SelectNode("娱乐\词语接龙\树形接龙")
        Search("一")
        Dim abc As String = MeGame.TextBox11.Text
        ' The tree text must start with "001" plus the searched character and have a length that
        ' is a multiple of four.
        Assert.StartsWith("001一", abc)
        Assert.Equal(0, abc.Length Mod 4)
        '每条链都短于接龙深度的字也在几秒内结束
        For Each c As String In {"马", "龙"}
            ' Search runs on a pool thread and marshals to the UI thread itself. Wait returns
            ' False after 30 s, so a search that never ends fails the assert instead of hanging
            ' the run.
            Assert.True(Task.Run(Sub() Search(c)).Wait(30000))
            Assert.StartsWith("001" & c, MeGame.TextBox11.Text)
        Next
    End Sub

    <Fact>
    Public Sub SentencePairing()
        SelectNode("娱乐\词句配对")
        Assert.True(Ui(Function() MeGame.Panel3.Visible))
        ' CheckBox1 is cleared before Start. Rows 0 to 9 of arrMj must each have a non-empty
        ' second part.
        Ui(Sub() MeGame.CheckBox1.Checked = False)
        Assert.All(Enumerable.Range(0, 10), Sub(i) Assert.NotEqual("", FormGame.arrMj(i, 1)))
        Ui(Sub() MeGame.ButtonStart.PerformClick())
        Assert.True(FormGame.blnCjpd)
        ' Mid from 4 drops the three-character prefix "积分：", so "积分：20" gives 20.
        Dim score As Single = CSng(Mid(MeGame.LabelJf.Text, 4))
        Dim arrWz(,) As Short = Field(Of Short(,))("arrWz")
        ' right is the tile whose arrWz(i, 2) equals the current sentence number. wrong is the
        ' next tile round the ring, so right = 9 gives wrong = 0, always a different tile.
        Dim right As Integer = Enumerable.Range(0, 10).First(Function(i) arrWz(i, 2) = FormGame.shrMjNo)
        Dim wrong As Integer = (right + 1) Mod 10
        ' Adding 25 clicks inside a tile whose top-left corner is (arrWz(i, 0), arrWz(i, 1)). A
        ' wrong tile costs 0.5 and keeps the round open. The right tile then adds 1, so score -
        ' 0.5 + 1 = score + 0.5.
        Mouse("MouseDown", arrWz(wrong, 0) + 25, arrWz(wrong, 1) + 25)
        Assert.Equal("积分：" & (score - 0.5), MeGame.LabelJf.Text)
        Assert.True(FormGame.blnCjpd)
        Mouse("MouseDown", arrWz(right, 0) + 25, arrWz(right, 1) + 25)
        Assert.Equal("积分：" & (score + 0.5), MeGame.LabelJf.Text)
        Assert.False(FormGame.blnCjpd)
        ' The solved pair is shown as the two parts joined by "，" and ended by "。". Line breaks
        ' are removed before comparing.
        Assert.Equal(FormGame.arrMj(0, 0) & "，" & FormGame.arrMj(0, 1) & "。", MeGame.TextBox11.Text.Replace(vbCrLf, ""))
        Ui(Sub() MeGame.ButtonNext.PerformClick())
        Assert.Equal(1, FormGame.shrMjNo)
        ' After ButtonNext, ButtonNon takes 0.5 back, so score + 0.5 - 0.5 returns to the starting
        ' score.
        Ui(Sub() MeGame.ButtonNon.PerformClick())
        Assert.Equal("积分：" & score, MeGame.LabelJf.Text)
        Ui(Sub() MeGame.ButtonNew.PerformClick())
        ' ButtonNew writes the score and the level text after its three-character prefix into
        ' config.xml, where the next start reads them.
        Assert.Equal(CStr(score), ReadXml(DirPath & "data\config.xml", "游戏积分", "title"))
        Assert.Equal(Mid(MeGame.LabelJb.Text, 4), ReadXml(DirPath & "data\config.xml", "游戏级别", "title"))
    End Sub

    <Fact>
    Public Sub PairingLastPairAndClosingMidRound()
        SelectNode("娱乐\词句配对")
        Ui(Sub() MeGame.CheckBox1.Checked = False)
        Ui(Sub() MeGame.ButtonStart.PerformClick())
        ' Nine skip-and-next steps move from sentence 0 to sentence 9, the last of the ten.
        For i As Integer = 1 To 9
            Ui(Sub() MeGame.ButtonNon.PerformClick())
            Ui(Sub() MeGame.ButtonNext.PerformClick())
        Next
        '最后一句指点之后只有下组
        Ui(Sub() MeGame.ButtonNon.PerformClick())
        Assert.False(Ui(Function() MeGame.ButtonNext.Enabled))
        Ui(Sub() MeGame.ButtonNew.PerformClick())
        ' After ButtonNew, Start must begin again at sentence 0 with a round open.
        Ui(Sub() MeGame.ButtonStart.PerformClick())
        Assert.Equal(0, FormGame.shrMjNo)
        Assert.True(FormGame.blnCjpd)
        '回合中接连按下句，只有一个倒计时在走
        Ui(Sub() MeGame.ButtonNext.PerformClick())
        Ui(Sub() MeGame.ButtonNext.PerformClick())
        ' If each ButtonNext press started its own countdown, jdjs would rise about twice as fast.
        ' The upper bound is 1.5 times 1500 / ycshsj, so that doubling fails it. For example,
        ' ycshsj = 100 gives 22.5. The lower bound of 1 proves one countdown runs.
        Dim jdjs As Single = Field(Of Single)("jdjs")
        Threading.Thread.Sleep(1500)
        Assert.InRange(Field(Of Single)("jdjs") - jdjs, 1, 1500 / Field(Of Integer)("ycshsj") * 1.5)
        '回合中关闭窗口即结束回合，游戏可再开始
        Ui(Sub() MeGame.Close())
        ' Closing mid-round must clear the shared blnCjpd at once, so reopening the game and
        ' pressing Start opens a new round.
        Assert.False(FormGame.blnCjpd)
        SelectNode("娱乐\词句配对")
        Ui(Sub() MeGame.ButtonStart.PerformClick())
        Assert.True(FormGame.blnCjpd)
        Ui(Sub() MeGame.ButtonStart.PerformClick())
    End Sub

    <Theory>
    <InlineData(20.5, -0.5, "级别：幼儿园")>
    <InlineData(20, 0.5, "级别：小学生")>
    <InlineData(40, 5, "级别：初中生")>
    <InlineData(70, 10, "级别：高中生")>
    <InlineData(90, 10, "级别：硕士")>
    <InlineData(110, 10, "级别：博士")>
    <InlineData(0, -2, "级别：幼儿园")>
    Public Sub ScoreBands(ByVal before As Single, ByVal change As Single, ByVal level As String)
        ' JGf is private, so it is invoked by reflection after seeding yxjf with the label form of
        ' before. Worked: 20.5 - 0.5 = 20 stays 幼儿园, while 20 + 0.5 = 20.5 becomes 小学生. So the
        ' band edge lies between 20 and 20.5. A result of -2 still maps to the lowest band.
        Dim jgf As MethodInfo = GetType(FormGame).GetMethod("JGf", BindingFlags.NonPublic Or BindingFlags.Instance)
        GetType(FormGame).GetField("yxjf", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(MeGame, "积分：" & before)
        jgf.Invoke(MeGame, {change})
        Assert.Equal("积分：" & (before + change), Field(Of String)("yxjf"))
        Assert.Equal(level, Field(Of String)("yxjb"))
    End Sub

    <Fact>
    Public Sub Guessing()
        SelectNode("娱乐\词句竞猜")
        ' CxFs is the node path with the separator removed.
        Assert.Equal("娱乐词句竞猜", CxFs)
        ClickWord("50")
        Assert.True(Ui(Function() MeNet.mnuText.Enabled))
        ' Input that matches nothing empties the box and leaves blnZjLock off. The upper-case code
        ' "YMDX" still finds the idiom, sets the lock and loads word with its text and pinyin.
        Search("abcd")
        Assert.Equal("", MeNet.mnuText.Text)
        Assert.False(blnZjLock)
        Search("YMDX")
        Assert.True(blnZjLock)
        Assert.Equal("一马当先", word.cm)
        Assert.Equal("yī mǎ dāng xiān", word.py)
        ' After another cell is clicked, typing the full idiom instead of its code also finds it.
        ClickWord("123")
        Search("春暖花开")
        Assert.Equal("春暖花开", word.cm)
    End Sub

    <Fact>
    Public Sub NewGameWindowAfterGuessing()
        Ui(Sub() MeNet.ListBox4.SelectedItem = "缺省背景")
        SelectNode("娱乐\词句竞猜")
        ' shrMjNo is shared, so setting it to 10 before closing leaves that value for the windows
        ' opened next.
        FormGame.shrMjNo = 10
        Ui(Sub() MeGame.Close())
        '新的游戏窗体有自己的绘图循环：画板左上部不是黑的
        For Each game As String In {"词句竞猜", "词语魔方"}
            SelectNode("娱乐\" & game)
            ' The check runs on the UI thread through WaitFor. CopyFromScreen samples the real
            ' screen at panel point (100, 130), so the window must be shown and not covered. Each
            ' game gets up to 20 s.
            Assert.True(WaitFor(Function()
                                    Dim p As Point = MeGame.Panel1.PointToScreen(New Point(100, 130))
                                    Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                                        g.CopyFromScreen(p, Point.Empty, New Size(1, 1))
                                        Return bmp.GetPixel(0, 0).ToArgb() <> Color.Black.ToArgb()
                                    End Using
                                End Function))
        Next
        Ui(Sub() MeGame.Close())
    End Sub

    <Fact>
    Public Sub MagicCube()
        SelectNode("娱乐\词语魔方")
        Assert.Equal("词语魔方", MeGame.Text)
        Assert.True(blnDmtms)
        Assert.True(blnPartLock)
        '十六格是四条成语的字，交叉位置的字连成第五条
        Dim cys() As String = Enumerable.Range(0, 4).Select(Function(i) Strings.Right(arrWmWzJj(i * 4, 4), 4)).ToArray()
        Assert.Equal(String.Concat(cys).OrderBy(Function(c) c), Enumerable.Range(0, 16).Select(Function(i) CChar(arrWmWzJj(i, 0))).OrderBy(Function(c) c))
        '拖动格子把每一格放回原位：每行读成一条成语即胜
        For p As Integer = 0 To 15
            ' Column 1 holds each tile's home cell as text. q is the cell now holding the tile
            ' that belongs at p, and it is dragged from q to p.
            Dim q As Integer = Enumerable.Range(0, 16).First(Function(i) CInt(arrWmWzJj(i, 1)) = p)
            If q = p Then Continue For
            ' Cells are 52 px apart from (110, 140), and 25 aims near a cell's middle. For q = 5:
            ' x = 110 + 1*52 + 25 = 187 and y = 140 + 1*52 + 25 = 217.
            Mouse("MouseDown", 110 + (q Mod 4) * 52 + 25, 140 + (q \ 4) * 52 + 25)
            Mouse("MouseMove", 110 + (p Mod 4) * 52 + 25, 140 + (p \ 4) * 52 + 25)
            ' Without a MouseUp the drag stays open, so the lock must still be on after each move.
            Assert.True(blnPartLock)
        Next
        Assert.True(FormGame.cymfBqs > 0)
        ' Only MouseUp runs the win check. Winning clears the lock, switches the particles to
        ' "flower" and sets the player URL to the tune in pic.
        Mouse("MouseUp", 110 + 25, 140 + 25)
        Assert.False(blnPartLock)
        Assert.Equal("flower", partName)
        Assert.EndsWith("pic\猪八戒背媳妇.mid", MyPlay.URL)
        Assert.Equal(cys(0), String.Concat(Enumerable.Range(0, 4).Select(Function(i) arrWmWzJj(i, 0))))
        Ui(Sub() MeGame.Close())
    End Sub

    <Fact>
    Public Sub CubeWinCheck()
        SelectNode("娱乐\词语魔方")
        '按列排好也胜；差一格则不胜
        For Each order() As Integer In {New Integer() {0, 4, 8, 12, 1, 5, 9, 13, 2, 6, 10, 14, 3, 7, 11, 15}, New Integer() {1, 0, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15}}
            ' The positions and the lock are written on the UI thread, between its messages, so
            ' the form never reads a half-written layout.
            Ui(Sub()
                   For i As Integer = 0 To 15
                       arrWmWzJj(i, 1) = CStr(order(i))
                   Next
                   blnPartLock = True
               End Sub)
            Mouse("MouseUp", 0, 0)
            ' The first order is column-major and must win. The second swaps tiles 0 and 1 and
            ' must not. order(1) = 4 picks out the first order. MouseUp at (0, 0) serves only to
            ' run the check.
            Assert.Equal(order(1) = 4, Not blnPartLock)
        Next
        Ui(Sub() MeGame.Close())
    End Sub
End Class
