Imports System.Threading

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This code runs the game side of the main form. A tree selection sets the query mode CxFs,
    ''' and a leaf under the entertainment root goes to StartGame. StartGame shows the shared game
    ''' form, fills the two-column grid and, for the guessing and cube games, starts the drawing
    ''' loop. ShowGame makes a new form only after the old one is disposed. StartShowDdt runs that
    ''' form's ShowDdt on a thread and records the form in ddtGame, so a repeat call for the same
    ''' live form does nothing.
    ''' </summary>
    Private Shared thShowDdt As Thread, ddtGame As FormGame

    '游戏窗体的绘图循环 ShowDdt 在自己的线程上运行，已为当前游戏窗体运行时不再启动
    Friend Shared Sub StartShowDdt()
        ' The test compares form instances, so once ShowGame has replaced a disposed form, a new
        ' thread starts even if the old thread is still alive.
        If thShowDdt IsNot Nothing AndAlso thShowDdt.IsAlive AndAlso ddtGame Is MeGame Then Exit Sub
        ddtGame = MeGame
        thShowDdt = New Thread(AddressOf MeGame.ShowDdt)
        ' As a background thread, the loop does not keep the process alive after the forms close.
        thShowDdt.IsBackground = True
        thShowDdt.Start()
    End Sub

    '显示游戏窗体，窗体已关闭时重建
    Friend Shared Sub ShowGame(ByVal strTitle As String)
        If MeGame.IsDisposed Then MeGame = New FormGame
        MeGame.Text = strTitle
        ' Panel3 is shown only for the 词句配对 game.
        MeGame.Panel3.Visible = (strTitle = "词句配对")
        MeGame.Show()
    End Sub

    ''' <summary>
    ''' 选中树结点：根结点的文字就是查询方式 CxFs（娱乐中的词句竞猜、词语魔方另加结点文字），
    ''' 浏览方式交给 GetHyck，输入方式打开输入框和搜索，娱乐各项准备游戏。
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim nd As TreeNode = e.Node, root As TreeNode = e.Node
        ' Walking up to the root means selecting 词句竞猜 under 娱乐 gives CxFs "娱乐词句竞猜".
        Do While root.Parent IsNot Nothing
            root = root.Parent
        Loop
        CxFs = root.Text
        If CxFs = "娱乐" AndAlso (nd.Text = "词句竞猜" OrElse nd.Text = "词语魔方") Then CxFs &= nd.Text
        ComBox.Visible = False
        Select Case CxFs
            Case "音码"
                If nd.Level = 0 Then
                    LoadPyList()
                Else
                    mnuText.Enabled = True
                    GetHyck(root.Text, nd.Text)
                End If
            Case "词目", "词义"
                mnuText.Enabled = (nd.Level > 0) : LabSeek.Enabled = (nd.Level > 0)
                ' Both statements after Then belong to this single-line If.
                If nd.Level > 0 Then mnuText.Text = "" : mnuText.Focus()
            Case "娱乐", "娱乐词句竞猜", "娱乐词语魔方"
                ' Only leaf nodes start a game; a node with children just expands.
                If nd.Nodes.Count = 0 Then StartGame(nd)
            Case Else
                '英语提示输入；字数、句子、叠字、结构、词性、趣味、分类按结点浏览
                If nd.Nodes.Count = 0 Then GetHyck(If(nd.Parent Is Nothing, "", nd.Parent.Text), nd.Text)
        End Select
    End Sub

    ''' <summary>
    ''' 娱乐：词语接龙列出可作起始的字，词句配对取一组句子，词句竞猜列出已配置媒体的词目，
    ''' 词语魔方发牌。
    ''' </summary>
    Private Sub StartGame(ByVal nd As TreeNode)
        ' For any game except 词语魔方, a checked multimedia item is clicked, so its handler runs
        ' before the game is shown.
        If nd.Text <> "词语魔方" AndAlso mnuSz_dmt.Checked Then mnuSz_dmt.PerformClick()
        ' Every child of 词语接龙 maps to that one game.
        Dim strGame As String = If(nd.Parent.Text = "词语接龙", "词语接龙", nd.Text)
        If strGame = "词语接龙" OrElse strGame = "词语魔方" Then
            ' Only four-character entries without a full-width comma are loaded; a failed load
            ' returns before the game window opens.
            If Not GetArrData(arrSzcy, DirPath & "data\hzck.mdb", "hzck", "select CM from hzck where (len(CM)=4 and instr(CM,'，')=0)") Then Exit Sub
        End If
        mnuText.Text = ""
        ShowGame(strGame)
        Select Case strGame
            Case "词语接龙"
                Dim collBcf As New Collection
                GetBcfCysz(collBcf, False)
                ' The argument is the last row index: with 5 items, (5 + 1) \ 2 - 1 gives 2, so
                ' there are three rows.
                DrawSpaceGrid(CShort((collBcf.Count + 1) \ 2 - 1), False)
                For i As Integer = 0 To collBcf.Count - 1
                    ' The Collection is 1-based, hence i + 1; item i goes to row i \ 2, column i
                    ' Mod 2.
                    DataGridView1.Rows(i \ 2).Cells(i Mod 2).Value = DcJmJmZf(collBcf(i + 1), 2, MyMm)
                Next
                With ComBox
                    .Items.Clear()
                    .Items.AddRange(New Object() {"4", "5", "6", "8", "10"})
                    .Text = ""
                    .Visible = True
                    .Enabled = True
                End With
                mnuText.Enabled = True : LabSeek.Enabled = True
                mnuText.Focus()
            Case "词句配对"
                blnDmtms = False
                If MeGame.ComboBox1.Items.Count = 0 Then MeGame.ComboBox1.Items.AddRange(New Object() {"八字句", "10字句", "14字句", "任意句"})
                ProgressBar1.Visible = True
                FormGame.GetGroupMj()
                ProgressBar1.Visible = False
                MeGame.ButtonStart.Text = "开始"
            Case "词句竞猜"
                blnDmtms = False
                Dim tifs() As String = IO.Directory.GetFiles(DirPath & "image\", "*.tif")
                ' With no .tif files, the game window stays open with only a message.
                If tifs.Length = 0 Then mnuText.Text = "没有查到数据！" : Exit Sub
                ' Column 0 holds each file path; the grid click fills the other columns.
                ReDim arrWmWzJj(tifs.Length - 1, 4)
                DrawSpaceGrid(CShort((tifs.Length + 1) \ 2 - 1), False)
                For i As Integer = 0 To tifs.Length - 1
                    arrWmWzJj(i, 0) = tifs(i)
                    DataGridView1.Rows(i \ 2).Cells(i Mod 2).Value = IO.Path.GetFileNameWithoutExtension(tifs(i))
                Next
                blnZjLock = False : blnTextLock = False
                StartShowDdt()
            Case "词语魔方"
                blnDmtms = True
                blnBackLock = False : blnTextLock = True : blnforeLock = True : blnZjLock = False
                backImg = sjbackImg
                ' The particle array is reset to one empty slot before the cube is dealt.
                ReDim arrPartImg(0)
                MeGame.StartCymf()
                StartShowDdt()
        End Select
    End Sub

    ''' <summary>
    ''' 多媒体模式：选中时打开游戏窗体并启动其绘图循环，点击词目即生成场景；取消时关闭游戏窗体，
    ''' 由 FormGame_Closing 回到文本模式。状态写入 config.xml。
    ''' </summary>
    Private Sub mnuSz_dmt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSz_dmt.Click
        If mnuSz_dmt.Checked Then
            blnDmtms = True
            ModifyXml(DirPath & "data\config.xml", "是否多媒体", "title", "True")
            ShowGame(mnuSz_dmt.Text)
            Panel_up.Visible = False
            mnuText.Text = "多媒体模式！"
            StartShowDdt()
        ElseIf Not MeGame.IsDisposed Then
            MeGame.Close()
        End If
    End Sub

End Class
