Imports System.IO
Imports telvivik

'多媒体模式、手工配置媒体、声音、设置、收藏到桌面
Public Class MediaTests
    ''' <summary>
    ''' The constructor only joins the program StartProgram already started, so these tests share
    ''' its state with the other classes.
    ''' </summary>
    Public Sub New()
        StartProgram()
    End Sub

    Private Sub Multimedia(ByVal blnOn As Boolean)
        ' Each click toggles the menu item, so it is clicked only when its state differs from
        ' blnOn, and a second call with the same value does nothing.
        If Ui(Function() MeNet.mnuSz_dmt.Checked) <> blnOn Then Ui(Sub() MeNet.mnuSz_dmt.PerformClick())
    End Sub

    Private Function Tif() As String
        ' The scene file is named by the current word.ID, so it must be read right after the
        ' matching ClickWord.
        Return DirPath & "image\" & word.ID & ".tif"
    End Function

    <Fact>
    Public Sub MultimediaScene()
        SelectNode("字数\4字")
        Multimedia(True)
        Assert.True(blnDmtms)
        Assert.True(Ui(Function() MeGame.Visible))
        Assert.Equal("True", ReadXml(DirPath & "data\config.xml", "是否多媒体", "title"))
        '图片列表中的词目：背景从网上取来，粒子按字选
        ClickWord("月明星稀")
        ' The background is fetched in the background. The test waits until blnBackLock is off and
        ' the image for word.ID exists in tempImg.
        Assert.True(WaitFor(Function() Not blnBackLock AndAlso File.Exists(DirPath & "tempImg\" & word.ID & ".jpg")))
        '背景图存为桌面：存在墙纸旁的 _new.bmp 中，墙纸文件不动
        Dim wall As String = CStr(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\Desktop").GetValue("Wallpaper"))
        ' The wallpaper bytes are read before the click and compared after it, and wallNew is
        ' deleted first, so the click must write only the new file.
        Dim wallBytes() As Byte = File.ReadAllBytes(wall), wallNew As String = NewWallpaper()
        Ui(Sub() MeGame.rnuBjzm.PerformClick())
        Assert.Equal(wallBytes, File.ReadAllBytes(wall))
        Assert.True(File.Exists(wallNew))
        Assert.Equal("fire", partName)
        Assert.True(arrPartImg.Length > 1)
        '已保存的场景
        ClickWord("春暖花开")
        Assert.Equal("flower", partName)
        Assert.NotNull(backImg)
        Assert.True(Ui(Function() MeNet.mnuDele.Enabled))
        ' Turning multimedia off disposes MeGame and writes "False" to config.xml.
        Multimedia(False)
        Assert.False(blnDmtms)
        Assert.True(MeGame.IsDisposed)
        Assert.Equal("文本模式！", MeNet.mnuText.Text)
        Assert.Equal("False", ReadXml(DirPath & "data\config.xml", "是否多媒体", "title"))
    End Sub

    <Fact>
    Public Sub ManualConfiguration()
        SelectNode("字数\4字")
        Multimedia(True)
        ClickWord("山清水秀")
        Assert.True(WaitFor(Function() Not blnBackLock AndAlso File.Exists(backImgBdPath)))
        Ui(Sub() MeNet.mnuCqbj.PerformClick())
        Assert.True(Ui(Function() MeImg.Visible))
        '菜单条全部在屏幕上，粒子框不在溢出区
        Assert.True(Ui(Function() MeImg.Right <= SW AndAlso Not MeImg.mnuComb2.IsOnOverflow))
        Ui(Sub() MeImg.mnuZwhc.PerformClick())
        Assert.Contains("imageslt/BJZHC_春暖花开-百花齐放.jpg", File.ReadAllText(DirPath & "data\tphtm.htm"))
        Ui(Sub() MeImg.mnuComb.Text = "自左向右")
        Ui(Sub() MeImg.mnuComb2.Text = "下雪")
        Assert.Equal("snow", partName)
        Ui(Sub() MeImg.mnuSyl.PerformClick())
        Assert.Equal("当前无音乐！", MeNet.mnuText.Text)
        ' Answer returns the message box text. The upload refusal is reported only in that box.
        Assert.Equal("因故不能上传!", Answer(Sub() MeImg.mnuUp.PerformClick()))
        Ui(Sub() MeImg.mnuPzgx.PerformClick())
        Assert.Equal("更新成功！", MeNet.mnuText.Text)
        ' mnuPzgx writes the .tif scene for word.ID, which later clicks restore and mnuDele
        ' removes.
        Assert.True(File.Exists(Tif()))
        Ui(Sub() MeImg.mnuClose.PerformClick())
        Assert.True(MeImg.IsDisposed)
        '再次点击时从保存的场景恢复
        ClickWord("月明星稀")
        ClickWord("山清水秀")
        Assert.Equal("自左向右", backMoveWay)
        Assert.Equal("snow", partName)
        ' Answering No must keep the .tif, and only Yes deletes it.
        Assert.Equal("您真的要删除当前词目的媒体配置文件吗？", Answer(Sub() MeNet.mnuDele.PerformClick(), DialogResult.No))
        Assert.True(File.Exists(Tif()))
        Answer(Sub() MeNet.mnuDele.PerformClick(), DialogResult.Yes)
        Assert.Equal("删除成功！", MeNet.mnuText.Text)
        Assert.False(File.Exists(Tif()))
        Multimedia(False)
    End Sub

    <Fact>
    Public Sub PlayAndStopSound()
        SelectNode("字数\2字")
        Multimedia(True)
        ClickWord("高兴")
        Assert.True(Ui(Function() MeNet.LabelSy.Enabled))
        ' Click raises the label's Click directly. MyPlay.URL records what was set, and stopping
        ' sets it to "".
        Click(MeNet.LabelSy)
        Assert.Equal("http://www.sample-host.example/telvivik/music_sx/儿歌-01.mp3", MyPlay.URL)
        Click(MeNet.LabelZy)
        Assert.Equal("", MyPlay.URL)
        Multimedia(False)
    End Sub

    <Fact>
    Public Sub SettingsAreSavedAndReadAtStart()
        Dim cfg As String = DirPath & "data\config.xml"
        ' All five items go through the same round: each click toggles the item and reports
        ' success. The loop at the end clicks each once more to put back the states the run began
        ' with.
        Dim items() As ToolStripMenuItem = {MeNet.mnuSz_Save, MeNet.mnuSz_Bzyx, MeNet.mnuZdqj, MeNet.mnuZdlz, MeNet.mnuZdbfsy}
        For Each m As ToolStripMenuItem In items
            Dim was As Boolean = m.Checked
            Ui(Sub() m.PerformClick())
            Assert.Equal("设置成功！", MeNet.mnuText.Text)
            Assert.Equal(Not was, m.Checked)
        Next
        Assert.Equal(CStr(MeNet.mnuZdlz.Checked), ReadXml(cfg, "hfck", "title"))
        Dim saved() As Boolean = items.Select(Function(m) m.Checked).ToArray()
        '下次启动时由启动窗体读回
        Ui(Sub()
               For Each m As ToolStripMenuItem In items
                   m.Checked = False
               Next
               Dim f As New FormMain
               f.Show()
           End Sub)
        Assert.Equal(saved, items.Select(Function(m) m.Checked))
        '桌面文字颜色：确定写入所选颜色，取消则不改
        Dim color As String = ReadXml(cfg, "文字颜色", "title")
        ' "Dialog" matches the colour dialog by type name. OK with its initial colour writes
        ' "0,0,0". ModifyXml restores the old value so the Cancel case can show that nothing is
        ' written.
        Answer(Sub() MeNet.mnuZmys.PerformClick(), DialogResult.OK, "Dialog")
        Assert.Equal("设置成功！", MeNet.mnuText.Text)
        Assert.Equal("0,0,0", ReadXml(cfg, "文字颜色", "title"))
        ModifyXml(cfg, "文字颜色", "title", color)
        Answer(Sub() MeNet.mnuZmys.PerformClick(), DialogResult.Cancel, "Dialog")
        Assert.Equal(color, ReadXml(cfg, "文字颜色", "title"))
        For Each m As ToolStripMenuItem In items
            Ui(Sub() m.PerformClick())
        Next
    End Sub

    <Fact>
    Public Sub FavouritesToDesktop()
        Dim scb As String = DirPath & "data\scb.txt"
        ' scb.txt is removed first, so after one add it must hold exactly that one line.
        If File.Exists(scb) Then File.Delete(scb)
        Dim wallNew As String = NewWallpaper()
        SelectNode("字数\2字")
        ClickWord("高兴")
        Ui(Sub() MeNet.mnuSc.PerformClick())
        ' The file is read as gb2312, the encoding the lines are expected in.
        Assert.Equal({"高兴"}, File.ReadAllLines(scb, Text.Encoding.GetEncoding("gb2312")))
        '词目竖写在编号之下
        Using bmp As New Bitmap(wallNew)
            Dim font As Color = ColorStringToColor(ReadXml(DirPath & "data\config.xml", "文字颜色", "title"), False)
            ' The strip x = SW-20 to SW-1, y = 20 to 59 must hold at least one pixel in the
            ' configured text colour, read with ColorStringToColor.
            Assert.Contains(Enumerable.Range(SW - 20, 20).SelectMany(Function(x) Enumerable.Range(20, 40).Select(Function(y) bmp.GetPixel(x, y).ToArgb())), Function(c) c = font.ToArgb())
        End Using
        Ui(Sub() MeNet.mnuSc.PerformClick())
        Assert.Equal("词目雷同！", MeNet.mnuText.Text)
        '没有设墙纸时画在程序自带的图上
        ClickWord("快乐")
        WithoutWallpaper(Sub() Ui(Sub() MeNet.mnuSc.PerformClick()))
        Assert.True(File.Exists(DirPath & "pic\csfg_new.bmp"))
    End Sub
End Class
