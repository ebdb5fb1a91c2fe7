' Menu and button handlers for the ImgBrows form that edit the current scene: choosing a particle
' effect, clearing the music or foreground, moving the foreground to the background, loading
' remote music lists, and editing two text fields of the current word. Lock flags (blnPartLock,
' blnforeLock, blnBackLock, blnTextLock) are set True while the matching data is being replaced.
' Status text is written to MeNet.mnuText. Text editing spans several handlers: mnuJs or mnuYhxx
' opens TextBox1 with ButtonQx and ButtonWc, and whichever of the two items is checked when
' ButtonWc is clicked decides which field receives the text.
Partial Public Class ImgBrows
    Inherits System.Windows.Forms.Form

    Private Sub mnuComb2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuComb2.TextChanged
        ' Until blnImgBrowsStart is True this returns before touching any lock, so text set during
        ' form setup does not rebuild particles.
        If Not blnImgBrowsStart Then Exit Sub
        ' The particle lock is raised before the arrays are rebuilt and is lowered only at the
        ' end, and only when an effect was chosen.
        blnPartLock = True
        Dim Frm_Width As Single
        Dim Frm_Height As Single
        ' The arrays are built from the size of MeGame.Panel1, so they fit that panel rather than
        ' this form.
        Frm_Width = MeGame.Panel1.Width
        Frm_Height = MeGame.Panel1.Height
        ' Each known label sets partName and calls its own builder; only the flower builder takes
        ' a third argument, passed here as 0.
        Select Case mnuComb2.Text
            Case "飞花"
                partName = "flower"
                GetFlowerArr(Frm_Width, Frm_Height, 0)
            Case "下雪"
                partName = "snow"
                GetSnowArr(Frm_Width, Frm_Height)
            Case "下雨"
                partName = "rain"
                GetRainArr(Frm_Width, Frm_Height)
            Case "飞叶"
                partName = "leaf"
                GetLeafArr(Frm_Width, Frm_Height)
            Case "飞心"
                partName = "lover"
                GetHeartArr(Frm_Width, Frm_Height)
            Case "气泡"
                partName = "ball"
                GetBallArr(Frm_Width, Frm_Height)
            Case "焰花"
                partName = "fire"
                GetFireArr(Frm_Width, Frm_Height)
            Case "飞球"
                partName = "hxball"
                GetHxBallArr(Frm_Width, Frm_Height)
            ' Any other text, including an empty string, ends here, and blnPartLock then stays
            ' True.
            Case Else
                partName = "无"
        End Select
        If partName <> "无" Then blnPartLock = False
    End Sub
    Private Sub mnuUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUp.Click
        ' Uploading needs blnReg and an existing image at DirPath & "image\" & word.ID & ".tif";
        ' DirPath is joined with no separator added, so it must already end with one.
        If blnReg Then
            Dim PicPath As String = DirPath & "image\" & word.ID & ".tif"
            If IO.File.Exists(PicPath) Then
                ' A new FormMain is created and shown modelessly on every click.
                Dim t_FormMain As New FormMain
                t_FormMain.Text = "当前词目配置上传"
                t_FormMain.Show()
            Else
                MsgBox("配置文件还未生成，请选保存！")
            End If
        Else
            Beep()
            MsgBox("因故不能上传!", MsgBoxStyle.Information, "提示")
        End If
    End Sub
    Private Sub mnuSyl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSyl.Click
        ' For a String, comparing with Nothing treats Nothing as "", so an empty musicFile also
        ' counts as having no music.
        If musicFile <> Nothing Then
            musicFile = Nothing
            ' Clearing MyPlay.URL as well as musicFile stops the player from keeping the old
            ' source.
            MyPlay.URL = Nothing
            MeNet.mnuText.Text = "删除成功！"
        Else
            Beep()
            MeNet.mnuText.Text = "当前无音乐！"
        End If
    End Sub

    Private Sub mnuSqj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSqj.Click
        If foreImg IsNot Nothing Then
            ' CStr(0) leaves the path as the string "0", not Nothing; blnforeLock is set and not
            ' released here.
            foreImgBdPath = CStr(0)
            foreImg = Nothing
            blnforeLock = True
            MeNet.mnuText.Text = "删除成功！"
        Else
            MeNet.mnuText.Text = "当前无音乐！"
        End If
    End Sub

    Private Sub mnuQjzbj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQjzbj.Click
        ' The background is locked only while it is swapped, but the foreground stays locked
        ' because foreImg is now Nothing.
        blnBackLock = True
        blnforeLock = True
        ' The same image reference moves to the background; if foreImg was already Nothing, the
        ' background is cleared too.
        backImg = foreImg
        foreImg = Nothing
        backImgBdPath = foreImgBdPath
        foreImgBdPath = Nothing
        blnBackLock = False
    End Sub

    ''' <summary>
    ''' Every mnuSy_ handler follows this pattern with a different list file; only this one and the
    ''' two after it also enable LabelSy and LabelZy.
    ''' </summary>
    Private Sub mnuSy_yx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_yx.Click
        Dim ok As Boolean
        Dim urlFile As String
        Dim xs() As String = Nothing
        urlFile = "http://media.example/AutoMv/data/声效.txt"
        ' xs is used only when the read reports success; on failure the user gets a beep and a
        ' status message.
        ok = NetFileReadToArray(urlFile, xs)
        If ok = True Then
            GetMusicWebPage(xs)
            MeNet.LabelSy.Enabled = True
            MeNet.LabelZy.Enabled = True
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub

    Private Sub mnuSy_yq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_yq.Click
        Dim ok As Boolean
        Dim urlFile As String
        Dim xs() As String = Nothing
        urlFile = "http://media.example/AutoMv/data/器乐.txt"
        ok = NetFileReadToArray(urlFile, xs)
        If ok = True Then
            GetMusicWebPage(xs)
            MeNet.LabelSy.Enabled = True
            MeNet.LabelZy.Enabled = True
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub

    Private Sub mnuSy_zwjd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_zwjd.Click
        Dim ok As Boolean
        Dim urlFile As String
        Dim xs() As String = Nothing
        urlFile = "http://media.example/AutoMv/data/中文歌.txt"
        ok = NetFileReadToArray(urlFile, xs)
        If ok = True Then
            GetMusicWebPage(xs)
            MeNet.LabelSy.Enabled = True
            MeNet.LabelZy.Enabled = True
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub

    Private Sub mnuSy_wwgq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_wwgq.Click
        Dim ok As Boolean
        Dim urlFile As String
        Dim xs() As String = Nothing
        urlFile = "http://media.example/AutoMv/data/外国歌.txt"
        ok = NetFileReadToArray(urlFile, xs)
        If ok = True Then
            GetMusicWebPage(xs)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub

    Private Sub mnuSy_eg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_eg.Click
        Dim ok As Boolean
        Dim urlFile As String
        Dim xs() As String = Nothing
        urlFile = "http://media.example/AutoMv/data/儿歌.txt"
        ok = NetFileReadToArray(urlFile, xs)
        If ok = True Then
            GetMusicWebPage(xs)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub

    Private Sub mnuSy_bg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_bg.Click
        Dim ok As Boolean
        Dim urlFile As String
        Dim xs() As String = Nothing
        urlFile = "http://media.example/AutoMv/data/悲歌.txt"
        ok = NetFileReadToArray(urlFile, xs)
        If ok = True Then
            GetMusicWebPage(xs)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub

    Private Sub mnuSy_hg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_hg.Click
        Dim ok As Boolean
        Dim urlFile As String
        Dim xs() As String = Nothing
        urlFile = "http://media.example/AutoMv/data/红歌.txt"
        ok = NetFileReadToArray(urlFile, xs)
        If ok = True Then
            GetMusicWebPage(xs)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub

    Private Sub mnuSy_lz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_lz.Click
        Dim ok As Boolean
        Dim urlFile As String
        Dim xs() As String = Nothing
        urlFile = "http://media.example/AutoMv/data/励志.txt"
        ok = NetFileReadToArray(urlFile, xs)
        If ok = True Then
            GetMusicWebPage(xs)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub

    Private Sub mnuSy_sh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_sh.Click
        Dim ok As Boolean
        Dim urlFile As String
        Dim xs() As String = Nothing
        urlFile = "http://media.example/AutoMv/data/生活.txt"
        ok = NetFileReadToArray(urlFile, xs)
        If ok = True Then
            GetMusicWebPage(xs)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub

    Private Sub mnuJs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJs.CheckedChanged
        ' sender is Object, so .checked is a late-bound call; checking one item unchecks the
        ' other, while unchecking does nothing.
        If sender.checked Then mnuYhxx.Checked = False
    End Sub

    Private Sub mnuJs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJs.Click
        ' The editor is prefilled with word.cy, and both buttons are raised so the text box does
        ' not cover them.
        TextBox1.Visible = True
        TextBox1.Text = word.cy
        ButtonQx.Visible = True
        ButtonQx.BringToFront()
        ButtonWc.Visible = True
        ButtonWc.BringToFront()
    End Sub

    Private Sub mnuYhxx_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuYhxx.CheckedChanged
        If sender.checked Then mnuJs.Checked = False
    End Sub

    Private Sub mnuYhxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuYhxx.Click
        TextBox1.Visible = True
        ' Same editor as mnuJs_Click, but prefilled with word.userName.
        TextBox1.Text = word.userName
        ButtonQx.Visible = True
        ButtonQx.BringToFront()
        ButtonWc.Visible = True
        ButtonWc.BringToFront()
    End Sub

    Private Sub ButtonQx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonQx.Click
        ' Cancelling only hides the editor; the menu check state is kept, so a later confirm still
        ' targets the same field.
        TextBox1.Visible = False
        ButtonWc.Visible = False
        ButtonQx.Visible = False
    End Sub

    Private Sub ButtonWc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWc.Click
        Dim XcText As String
        ' Text is trimmed first; blank input leaves everything unchanged and the editor open.
        XcText = Trim(TextBox1.Text)
        If Len(XcText) < 1 Then
            Beep()
            MsgBox("文本框中没有内容！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        ' This font serves only to measure the word and is disposed once the update is finished.
        Dim fontX As New Font("宋体", 12)
        ' blnTextLock is held for the whole update and cleared after the editor is hidden.
        blnTextLock = True
        If mnuJs.Checked Then
            word.cy = XcText
            ' word.size is recomputed with GetWordSize from word.cm using the 12-point font.
            word.size = GetWordSize(word.cm, fontX)
            ' Unchecking means the next edit needs a menu choice again; if neither item is
            ' checked, no field changes but the editor still closes.
            mnuJs.Checked = False
        ElseIf mnuYhxx.Checked Then
            word.userName = XcText
            mnuYhxx.Checked = False
        End If
        fontX.Dispose()
        TextBox1.Visible = False
        ButtonWc.Visible = False
        ButtonQx.Visible = False
        MeNet.mnuText.Text = "信息已更改！"
        blnTextLock = False
    End Sub

    Private Sub mnuBjQj_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBjQj.TextChanged
        ' As a String comparison, an empty foreMoveWay also counts as Nothing, so mnuComb keeps
        ' its text in that case.
        If foreMoveWay <> Nothing Then
            mnuComb.Text = foreMoveWay
        End If
    End Sub
End Class
