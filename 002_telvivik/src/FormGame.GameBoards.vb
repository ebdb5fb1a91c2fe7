Imports System.Media

Partial Public Class FormGame

    ''' <summary>
    ''' 词句配对的一轮：上句居中，十个下句的首字按 arrWz(i, 2) 打乱的次序排在圆周上，
    ''' 第 i 个占 arrWz(i, 0..1) 处 BC 像素的圆。计时一圈共 SKSJ 毫秒。
    ''' </summary>
    Private Sub DrawStartImg()
        Dim w0 As Integer = Panel1.Width, h0 As Integer = Panel1.Height
        ' r is half the shorter panel side less BC, so the ring of circles stays inside the panel;
        ' a 600×400 panel with BC 50 gives r = 150.
        Dim r As Integer = Math.Min(w0, h0) \ 2 - BC
        centerPoint = New Point(w0 \ 2, h0 \ 2)
        imgArea.bitSave = New Bitmap(w0, h0)
        imgArea.grpDraw = Graphics.FromImage(imgArea.bitSave)
        imgArea.grpDraw.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        imgArea.grpDraw.DrawImage(backImg0, 0, 0, w0, h0)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        imgArea.grpDraw.DrawString(arrMj(shrMjNo, 0) & "，", New Font("隶书", 24, FontStyle.Bold), Brushes.Yellow, New RectangleF(centerPoint.X - r + BC, centerPoint.Y - BC, 2 * (r - BC), 2 * BC), sf)
        Dim fnt As New Font("隶书", 22, FontStyle.Bold)
        For i As Integer = 0 To 9
            ' Slots are π/5 apart, clockwise on screen from the right of centre; subtracting BC \
            ' 2 centres each BC-square on the ring.
            arrWz(i, 0) = centerPoint.X + r * Math.Cos(i * Math.PI / 5) - BC \ 2
            arrWz(i, 1) = centerPoint.Y + r * Math.Sin(i * Math.PI / 5) - BC \ 2
            Dim rc As New Rectangle(arrWz(i, 0), arrWz(i, 1), BC, BC)
            imgArea.grpDraw.FillEllipse(New SolidBrush(Color.FromArgb(180, 0, 0, 128)), rc)
            ' arrWz(i, 2) must already hold each slot's index into arrMj; only the first character
            ' of that lower line is shown.
            imgArea.grpDraw.DrawString(Mid(arrMj(arrWz(i, 2), 1), 1, 1), fnt, Brushes.White, rc, sf)
        Next
        Dim g As Graphics = Panel1.CreateGraphics
        g.DrawImage(imgArea.bitSave, 0, 0)
        g.Dispose()
        jdjs = 0
        ' ycshsj is SKSJ over one tenth of the circumference at radius r + BC \ 2; with r 150 and
        ' BC 50 that arc is about 110, so SKSJ 11000 gives about 100.
        ycshsj = SKSJ / (2 * Math.PI * (r + BC \ 2) / 10)
    End Sub

    ''' <summary>
    ''' 词语接龙：把 TextBox11 中的接龙结果画在透明的 HBW×HBH 画布 srcBitmap 上，接字为黄色，
    ''' 再画到舞台上。线形按行排，环形排成一圈，树形主干横排、分支从分叉字向下排。
    ''' </summary>
    Private Sub DrawCyjl()
        Const CELL As Integer = 34
        Dim chars As New List(Of String), links As New List(Of Boolean), pos As New List(Of Point)
        Dim txt As String = TextBox11.Text
        If MeNet.TreeView1.SelectedNode.Text = "树形接龙" Then
            ' 每 4 个字符一项：2 位分支号（00 为主干）、1 位类别（1 接字，2 分叉字，0 其它）、1 个字
            Dim branchCol As New List(Of Integer), rowOf As New Dictionary(Of String, Integer)
            ' A trailing group shorter than four characters is ignored.
            For i As Integer = 1 To Len(txt) - 3 Step 4
                Dim code As String = Mid(txt, i, 4), branch As String = Mid(code, 1, 2)
                chars.Add(Mid(code, 4, 1)) : links.Add(Mid(code, 3, 1) <> "0")
                If branch = "00" Then
                    ' mX is not reset here, so trunk columns continue from its current value;
                    ' starting from 0, "001一002马" puts 一 in column 1 and 马, a fork, in column 2.
                    mX += 1
                    If Mid(code, 3, 1) = "2" Then branchCol.Add(mX)
                    pos.Add(New Point(mX, 0))
                Else
                    ' n is the branch number's second digit, indexing forks in order of
                    ' appearance, so branch "10" hangs under the first fork; items of a branch
                    ' with no such fork yet are dropped.
                    Dim n As Integer = Val(Mid(branch, 2))
                    If n >= branchCol.Count Then chars.RemoveAt(chars.Count - 1) : links.RemoveAt(links.Count - 1) : Continue For
                    If Not rowOf.ContainsKey(branch) Then rowOf(branch) = 0
                    rowOf(branch) += 1
                    pos.Add(New Point(branchCol(n), rowOf(branch)))
                End If
            Next
            For i As Integer = 0 To pos.Count - 1
                ' Columns map to x = (c − 1)·CELL + 10 and rows to r·CELL + 10; after the example,
                ' "101龙" takes column 2, row 1, at (44, 44).
                pos(i) = New Point(pos(i).X * CELL - CELL + 10, pos(i).Y * CELL + 10)
            Next
        Else
            ' 成语以逗号分隔，后一条的首字就是前一条的末字，只画一次
            For Each cy As String In txt.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                For i As Integer = 1 To Len(cy)
                    ' Only a later idiom's first character is compared with the last one kept;
                    ' "一马当先,先声夺人" gives seven characters, with 一, 先 and 人 marked as links and
                    ' drawn yellow.
                    If i = 1 AndAlso chars.Count > 0 AndAlso chars(chars.Count - 1) = Mid(cy, 1, 1) Then
                        links(links.Count - 1) = True
                        Continue For
                    End If
                    chars.Add(Mid(cy, i, 1)) : links.Add(i = 1 OrElse i = Len(cy))
                Next
            Next
            Dim n As Integer = chars.Count
            ' With one character or none, a ring falls through to the row layout.
            If MeNet.TreeView1.SelectedNode.Text = "环形接龙" AndAlso n > 1 Then
                ' 环的首尾是同一字
                If chars(n - 1) = chars(0) Then chars.RemoveAt(n - 1) : links.RemoveAt(n - 1) : n -= 1
                ' The radius fits n cells around the ring but is at least 2·CELL: 20 characters
                ' give about 108, while 6 give the minimum 68.
                Dim r As Double = Math.Max(n * CELL / (2 * Math.PI), 2 * CELL)
                Dim c As New Point(Math.Max(Panel1.Width \ 2, r + CELL), Math.Max(Panel1.Height \ 2, r + CELL))
                For i As Integer = 0 To n - 1
                    pos.Add(New Point(c.X + r * Math.Cos(2 * Math.PI * i / n - Math.PI / 2) - CELL \ 2, c.Y + r * Math.Sin(2 * Math.PI * i / n - Math.PI / 2) - CELL \ 2))
                Next
            Else
                ' At least four per row; a 400-pixel panel holds (400 − 20) \ 34 = 11.
                Dim perRow As Integer = Math.Max((Panel1.Width - 20) \ CELL, 4)
                For i As Integer = 0 To n - 1
                    pos.Add(New Point((i Mod perRow) * CELL + 10, (i \ perRow) * CELL + 10))
                Next
            End If
        End If
        If Not IsNothing(srcBitmap) Then srcBitmap.Dispose()
        srcBitmap = New Bitmap(HBW, HBH)
        Dim g As Graphics = Graphics.FromImage(srcBitmap)
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim fnt As New Font("隶书", 20, FontStyle.Bold), sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        For i As Integer = 0 To pos.Count - 1
            Dim rc As New Rectangle(pos(i).X, pos(i).Y, CELL - 2, CELL - 2)
            g.FillEllipse(New SolidBrush(Color.FromArgb(140, 0, 0, 0)), rc)
            g.DrawString(chars(i), fnt, If(links(i), Brushes.Yellow, Brushes.White), rc, sf)
        Next
        g.Dispose()
        pictureTextImg = srcBitmap
        ' Zeroing xi, yi makes the next drag in Panel1_MouseMove start from the origin.
        offset = Point.Empty : dx = 0 : dy = 0 : xi = 0 : yi = 0
        g = Panel1.CreateGraphics
        g.DrawImageUnscaled(srcBitmap, 0, 0)
        g.Dispose()
        blnDrawCyWc = True
        rnuJlzm.Enabled = True
    End Sub

    '词语魔方发牌并从头计步、计时
    Friend Sub StartCymf()
        ' GetCymf deals first; blnPartLock True lets the mouse handlers act on cells.
        GetCymf()
        word.cm = ""
        StartTime = Now : cymfBqs = 0 : blnJlcj = False : blnPartLock = True
    End Sub

    '词语魔方中坐标所在的格子（0～15），不在格子上为 -1
    Private Function MfCell(ByVal p As Point) As Integer
        ' The 4×4 grid starts at (110, 140) with 52-pixel cells; (170, 200) gives column 1, row 1,
        ' cell 5.
        Dim col As Integer = (p.X - 110) \ 52, row As Integer = (p.Y - 140) \ 52
        ' Negative offsets are tested separately because \ truncates toward zero: x 100 would
        ' otherwise give column 0.
        If p.X < 110 OrElse p.Y < 140 OrElse col > 3 OrElse row > 3 Then Return -1
        Return row * 4 + col
    End Function

    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        x0 = e.X : y0 = e.Y : MousePressPoint = e.Location
        Select Case Me.Text
            Case "词句配对"
                If Not blnCjpd Then Exit Sub
                For i As Integer = 0 To 9
                    If Not New Rectangle(arrWz(i, 0), arrWz(i, 1), BC, BC).Contains(e.Location) Then Continue For
                    Dim player As New SoundPlayer
                    clickJs += 1
                    ' A pick is right when the slot's arrMj index equals shrMjNo; JGf then gets 1,
                    ' otherwise −0.5.
                    If arrWz(i, 2) = shrMjNo Then
                        blnCjpd = False
                        ButtonNon.Enabled = False
                        ButtonNext.Enabled = True
                        Dim onFontSize As SizeF = GetWordSize(arrMj(shrMjNo, 0), New Font("隶书", 50))
                        SelectRight((Panel1.Width - onFontSize.Width) / 2, 10, CheckBox2.Checked)
                        JGf(1)
                        player.Stream = My.Resources.咚咚咚
                    Else
                        SelectErr(i)
                        JGf(-0.5)
                        player.Stream = My.Resources.扑的一声
                    End If
                    LabelJb.Text = yxjb
                    LabelJf.Text = yxjf
                    player.Load()
                    player.Play()
                    Exit For
                Next
            Case "词语魔方"
                ' Clicks left of x 90 are side buttons and never reach the grid.
                If e.X < 90 Then
                    If e.Y >= 90 AndAlso e.Y < 120 Then    '重新开始
                        StartCymf()
                    ElseIf e.Y >= 125 AndAlso e.Y < 155 Then    '词目词意：四条成语
                        word.cm = arrWmWzJj(0, 4) & vbCrLf & arrWmWzJj(4, 4) & vbCrLf & arrWmWzJj(8, 4) & vbCrLf & arrWmWzJj(12, 4)
                    End If
                    Exit Sub
                End If
                Dim n As Integer = MfCell(e.Location)
                If n < 0 OrElse Not blnPartLock Then Exit Sub
                For i As Integer = 0 To 15
                    ' Column 3 marks the selected cell with "h" and clears the others, so at most
                    ' one cell is marked.
                    arrWmWzJj(i, 3) = IIf(i = n, "h", Nothing)
                Next
        End Select
    End Sub

    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Exit Sub
        Select Case Me.Text
            Case "词语魔方"
                '拖动一格到相邻的格子即互换，每换一次算一步
                Dim a As Integer = MfCell(MousePressPoint), b As Integer = MfCell(e.Location)
                If Not blnPartLock OrElse a < 0 OrElse b < 0 OrElse a = b Then Exit Sub
                ' Columns 0 to 3 are swapped, so the "h" mark travels with the piece; column 4
                ' stays put.
                For k As Integer = 0 To 3
                    Dim t As String = arrWmWzJj(a, k)
                    arrWmWzJj(a, k) = arrWmWzJj(b, k)
                    arrWmWzJj(b, k) = t
                Next
                ' Moving the press point along makes further dragging carry the same piece on, one
                ' swap and step per cell.
                MousePressPoint = e.Location
                cymfBqs += 1
            Case "词语接龙"
                ' With xi, yi at 0, a press at (50, 50) and the pointer at (80, 40) give offset
                ' (30, −10).
                dx = xi + e.X - x0 : dy = yi + e.Y - y0
                offset = New Point(dx, dy)
                MyReDraw(dx, dy)
        End Select
    End Sub

End Class
