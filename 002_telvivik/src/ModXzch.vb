''' <summary>
''' Runs the word lookups and word games behind the MeNet form, over Access .mdb files in
''' DirPath\data. SearchChAn and GetHyck pick a query from the global mode CxFs and the selected
''' tree node, then pass it to GetSeekData. GetSeekData runs it through ModSub.DataSeek, copies
''' MdbTable rows into the shared five-column array arrWmWzJj, and has WriteChToGrid show two
''' records per DataGridView1 row. The chain games (CyjlXx, CyjlSx, CyjlHx, built on GetJlcl and
''' GetJlwzSz) link entries of arrSzcy through arrSzcySz and collBcfsz, which GetBcfCysz must fill
''' first. They hand the result string ABC to MeGame. ProgressBar1 values mark how far each routine
''' has got.
''' </summary>
Module ModXzch

  '加载汉字词条类别列表...
  Friend Sub LoadChLb(ByVal arrLb() As String, ByVal n As Integer)
    ' The labels go into the tree first; the tree is then sized to show no more than ten of them.
    fill_treeleaf(arrLb, n)
    Dim i As Integer = arrLb.Length
    If i > 10 Then i = 10
    ' The height is 16 pixels for each shown label plus one extra row. The 23 pinyin letters are
    ' capped at 10, giving (1+10)*16 = 176; three labels give 64.
    MeNet.TreeView1.Height = (1 + i) * 16
    ' arrLb is passed ByVal, so this clears only the local reference and leaves the caller's array
    ' as it was.
    arrLb = Nothing
  End Sub

  '加载拼音列表...
  Friend Sub LoadPyList()
    ' The 23 initial letters omit I, U and V.
    Dim arrPyLb() As String = {"A", "B", "C", "D", "E", "F", "G", "H", "J", "K", "L", _
    "M", "N", "O", "P", "Q", "R", "S", "T", "W", "X", "Y", "Z"}
    LoadChLb(arrPyLb, 1)
    MeNet.mnuText.Enabled = True : MeNet.LabSeek.Enabled = True
    ' The prompt goes into mnuText, which then takes focus so a pinyin code can be typed straight
    ' away.
    MeNet.mnuText.Text = "可在此输入音码搜索！" : MeNet.mnuText.Focus()
  End Sub

  '转义查询字符串中的单引号...
  Private Function SqlStr(ByVal strValue As String) As String
    ' Doubling single quotes lets the value sit inside a '...' literal in the SQL built below; for
    ' example a'b becomes a''b.
    Return Replace(strValue, "'", "''")
  End Function

  '接龙第二个字...
  Private Function GetJlwzSz(ByVal arrFind As ArrayList, ByVal collBcf As Collection, _
    ByVal zjh As String, ByRef arrJlzl() As String) As Boolean
    ' Turns the trunk entries in arrFind into code strings of the form zjh & flag & character.
    ' Flag "1" marks an entry's first character, "0" an ordinary one, and "2" a character chosen
    ' as a branch root. findStr counts the loop passes and sets the output size.
    Randomize() : Dim findStr As Short
    Dim bolKBc As Boolean, collBcf1 As New Collection, temStr As String
    Dim arrZjjg As New ArrayList, iA As Integer, iB As Short, odd As Short, i As Short
    iB = arrFind.Count
    For iA = 0 To iB - 1
      bolKBc = False : temStr = arrFind(iA)
      ' Ni runs to Length-2, so an entry's last character is not emitted here; only the final
      ' entry's last character is added after this loop. A four-character entry yields three
      ' codes.
      odd = temStr.Length - 2
      For Ni As Integer = 0 To odd
        ' Random branching is allowed only for entries at least two from either end. With iB = 8
        ' that means iA from 2 to 5; all other entries get plain "1"/"0" codes.
        If (iA >= 2) And (iA < iB - 2) Then
          ' i is a random value from 0 to iB-1, and i Mod 5 < 3 decides whether to try a branch.
          ' With iB = 10, six of the ten values pass.
          i = Int(Rnd() * iB)
          If (i Mod 5 < 3) And (Ni > 0) And (bolKBc = False) Then
            ' A branch needs the character to be in collBcf, which GetBcfCysz fills with
            ' characters that entries can start from. bolKBc allows one branch per entry, and
            ' collBcf1 lets each character branch only once.
            If collBcf.Contains(temStr.Chars(Ni)) Then
              If collBcf1.Contains(temStr.Chars(Ni)) = False Then
                ' With a two-character zjh, the flag sits at position 3 and the character at
                ' position 4; CyjlSx reads them back with Mid(,3,1) and Mid(,4,1).
                arrZjjg.Add(zjh & "2" & temStr.Chars(Ni)) : bolKBc = True
                collBcf1.Add(temStr.Chars(Ni), temStr.Chars(Ni))
              End If
            Else
              arrZjjg.Add(zjh & "0" & temStr.Chars(Ni))
            End If
          Else
            If Ni = 0 Then
              arrZjjg.Add(zjh & "1" & temStr.Chars(0))
            Else
              arrZjjg.Add(zjh & "0" & temStr.Chars(Ni))
            End If
          End If
        Else
          If Ni = 0 Then
            arrZjjg.Add(zjh & "1" & temStr.Chars(0))
          Else
            arrZjjg.Add(zjh & "0" & temStr.Chars(Ni))
          End If
        End If
        ' Every pass adds one to the count, so the output array gets one slot for each character
        ' position visited.
        findStr += 1
      Next Ni
      '最后一个插入检索结果数组....
      If iA = (iB - 1) Then temStr = temStr.Chars(temStr.Length - 1) : arrZjjg.Add(zjh & "1" & temStr) : findStr += 1
    Next iA
    ' When arrFind is empty, findStr is 0 and ReDim with -1 produces an empty array.
    ReDim arrJlzl(findStr - 1) : arrZjjg.CopyTo(arrJlzl)
    arrZjjg.Clear() : collBcf1.Clear()
    Return True
  End Function

  '产一接龙形式根汉字...
  Private Sub CyjlXx(ByVal strK As String)
    '接龙序列...
    Dim arrFind As ArrayList, yXl As Short, bolEnd As Boolean
    Dim sb As New System.Text.StringBuilder
    ' The chain depth comes from the combo box text; a non-positive or non-numeric value falls
    ' back to its second item, which is also written back into the box.
    yXl = Val(MeNet.ComBox.Text)
    If yXl <= 0 Then yXl = MeNet.ComBox.Items(1) : MeNet.ComBox.Text = yXl
    arrFind = New ArrayList
    ' GetJlcl appends the chain entries to arrFind. It returns False only when a linking character
    ' has no entries starting with it.
    bolEnd = GetJlcl(yXl, strK, arrFind)
    MeNet.ProgressBar1.Value = 20
    If bolEnd Then
      For i As Integer = 0 To arrFind.Count - 1
        ' Each entry goes through DcJmJmZf in mode 2 and gets a trailing comma, so three entries
        ' give "x,y,z,".
        sb.Append(DcJmJmZf(arrFind(i), 2, MyMm) & ",")
      Next i
      ABC = sb.ToString() : sb = Nothing : MeNet.ProgressBar1.Value = 30
      ' A disposed game form is replaced and shown; a live one just gets the new text in
      ' TextBox11.
      If MeGame.IsDisposed Then MeGame = New FormGame() : MeGame.Show() Else MeGame.TextBox11.Text = ABC
    Else
      MeNet.mnuText.Text = "搜索失败！"
    End If
    ' The grid is re-enabled only when the failure text is showing.
    If MeNet.mnuText.Text = "搜索失败！" Then MeNet.DataGridView1.Enabled = True
  End Sub

  '产生树形形式根汉字...
  Private Sub CyjlSx(ByVal strK As String)
    Dim arrFind As ArrayList, yXl As Short
    '第二个字...
    Dim bolEnd As Boolean, arrFind1() As String, arrJlsz() As String
    Dim bolOK As Boolean, temStr1 As String, temStr As String = ""
    Dim sb As System.Text.StringBuilder
    '第一个字...
    Dim arrJlsz2() As String
    yXl = Val(MeNet.ComBox.Text)
    If yXl <= 0 Then yXl = MeNet.ComBox.Items(1) : MeNet.ComBox.Text = yXl
    arrFind = New ArrayList : sb = New System.Text.StringBuilder
    ' Repeats GetJlcl until the trunk holds at least yXl entries, because a chain can end early.
    ' The loop ends on that length, on a failure, or after 100 tries with the last trunk built.
    Dim nTry As Short
    Do
      bolOK = GetJlcl(yXl, strK, arrFind)
      ' The failure skips all tree building; bolEnd makes labEnd show the failure text.
      If bolOK = False Then bolEnd = True : GoTo labEnd
      nTry += 1 : If arrFind.Count >= yXl OrElse nTry = 100 Then Exit Do
      ' GetJlcl appends to arrFind, so the list is cleared before each retry to stop entries from
      ' earlier tries piling up.
      arrFind.Clear()
    Loop While (True)

    ' The trunk codes use the prefix "00". Characters flagged "2" become the roots of the branches
    ' below.
    bolOK = GetJlwzSz(arrFind, collBcfsz, "00", arrFind1)
    For Each temStr1 In arrFind1
      ' Only the character at position 4 is decoded; the three header characters are kept, so ABC
      ' here is a run of header-plus-text groups with no comma separators.
      temStr = DcJmJmZf(Mid(temStr1, 4, 1), 2, MyMm)
      sb.Append(Mid(temStr1, 1, 3) & temStr)
    Next temStr1
    MeNet.ProgressBar1.Value = 50
    Dim Sl As Short = 0
    arrJlsz = Nothing : arrJlsz2 = Nothing
    ' Each branch-flagged trunk character starts a sub-chain of half the depth. Converting yXl/2
    ' to Short rounds half to even: 6 gives 3, and 7 (3.5) gives 4.
    For Each temStr1 In arrFind1
      If Mid(temStr1, 3, 1) = "2" Then
        arrFind.Clear() : strK = Mid(temStr1, 4, 1)
        bolOK = GetJlcl(yXl / 2, strK, arrFind)
        If bolOK Then
          ' The prefix "1" & Sl numbers the branches, so the first two branches write codes
          ' starting "10" and "11".
          bolOK = GetJlwzSz(arrFind, collBcfsz, "1" & Sl, arrJlsz)
          ' The loop starts at 1 because arrJlsz(0) holds the branch's first character, which
          ' equals the trunk character already written.
          For i1 As Integer = 1 To UBound(arrJlsz)
            temStr = DcJmJmZf(Mid(arrJlsz(i1), 4, 1), 2, MyMm)
            sb.Append(Mid(arrJlsz(i1), 1, 3) & temStr)
          Next i1
        End If
        ' Sl goes up for every flagged character, even when its sub-chain fails, so branch numbers
        ' follow the order of the "2" flags in the trunk.
        Sl += 1
      End If
    Next temStr1
    MeNet.ProgressBar1.Value = 90
    ABC = sb.ToString() : sb = Nothing
    If MeGame.IsDisposed Then MeGame = New FormGame() : MeGame.Show() Else MeGame.TextBox11.Text = ABC
labEnd:
    ' bolEnd is set only when the trunk fails; a branch that fails is just left out.
    If bolEnd Then MeNet.mnuText.Text = "搜索失败！" : MeNet.DataGridView1.Enabled = True
    MeNet.ProgressBar1.Value = 100
  End Sub

  '产一环形接龙...
  Private Sub CyjlHx(ByVal strK As String)
    '首先选是语序....
    '每层之间语序互换不影响原来的语序...
    '再求出所在行的所有字....
    '最后在选中这些字中挑选一个来接龙....
    '每层所有字都行....
    Dim yxl As Short, arrFind As Collection, Jlzcg As String
    yxl = Val(MeNet.ComBox.Text)
    ' Unlike the other chain routines, this one falls back to the combo box's first item.
    If yxl <= 0 Then yxl = (MeNet.ComBox.Items(0)) : MeNet.ComBox.Text = yxl
    Dim collBcf As Collection, collZjjg As Collection
    Dim bolOK As Boolean, collZm As Collection
    Dim iA As Integer, jA As Integer, kA As Integer, iB As Integer
    Dim iC As Integer, collIdx As Collection
    Dim randIdx As Short, temZf As String, zjcg As String, strZf As String, strQz As String
    ' When the lookup sets are still empty, GetBcfCysz sorts arrSzcy and fills collBcfsz before
    ' any search.
    If collBcfsz.Count = 0 Then collBcf = New Collection : bolOK = GetBcfCysz(collBcf, True) : MeNet.ProgressBar1.Value = 30
    ' arrFind holds the partial paths. At the start there is one path, the start character itself.
    arrFind = New Collection : arrFind.Add(strK, strK) : collZjjg = New Collection
    Dim collFind1 As New Collection : collZm = New Collection
    ' collZm collects the closing entries: each has strK at position 4 and a first character that
    ' can be reached. It keeps one entry per first character, because the key is that character.
    For iA = 0 To UBound(arrSzcy)
      zjcg = arrSzcy(iA) : strZf = Mid(zjcg, 4, 1) : temZf = Mid(zjcg, 1, 1)
      If (strZf = strK) AndAlso collBcfsz.Contains(temZf) Then If collZm.Contains(temZf) = False Then collZm.Add(zjcg, temZf)
    Next iA
    MeNet.ProgressBar1.Value = 40
    ' Each level extends every current path by one entry that starts with the path's last
    ' character, breadth first, for yxl levels.
    For iA = 1 To yxl
      System.Windows.Forms.Application.DoEvents()
      collFind1.Clear() : collZjjg.Clear()
      For iB = 1 To arrFind.Count
        strQz = arrFind(iB) : temZf = Right(strQz, 1)
        ' At the first level the path is only the seed character, so it is dropped to keep it from
        ' being written twice.
        If strQz.Length = 1 Then strQz = Nothing
        kA = Array.IndexOf(arrSzcySz, temZf)
        ' Entries with the same first character sit together after sorting; the scan looks at no
        ' more than 300 of them from the first match.
        jA = kA + 300 : If jA > (arrSzcySz.Length - 1) Then jA = arrSzcySz.Length - 1
        For iC = kA To jA
          zjcg = arrSzcy(iC) : If Mid(zjcg, 1, 1) <> temZf Then Exit For
          strZf = Mid(zjcg, 4, 1)
          If collBcfsz.Contains(strZf) Then
            ' Keying collZjjg by the new end character keeps only the first path reaching each
            ' character per level, which caps every level at one path per distinct character.
            ' Because it is cleared each level, only the last level's paths are left.
            If collZjjg.Contains(strZf) = False Then collZjjg.Add(strQz & zjcg, strZf) : collFind1.Add(strQz & zjcg)
          End If
        Next iC
      Next iB
      arrFind.Clear()
      For iB = 1 To collFind1.Count
        ' Paths are added without a key, so different paths can share an end character at the next
        ' level.
        arrFind.Add(collFind1(iB), Nothing)
      Next iB
    Next iA
    MeNet.ProgressBar1.Value = 60
    bolOK = False : iC = collZjjg.Count : Randomize() : collIdx = New Collection
    Jlzcg = Nothing
    For iA = 1 To iC
      ' Random indexes are redrawn until one not yet in collIdx comes up, so every last-level path
      ' is tried once, in random order.
      Do
        randIdx = Int(Rnd() * iC + 1)
        If collIdx.Contains(randIdx) = False Then collIdx.Add(randIdx, randIdx) : Exit Do
      Loop While (True)

      strZf = Right(collZjjg(randIdx), 1)
      For iB = 1 To collZm.Count
        zjcg = collZm(iB)
        ' A path is closed by the first collZm entry whose first character equals the path's last
        ' character; that entry ends with strK, which completes the ring.
        If strZf = Mid(zjcg, 1, 1) Then
          bolOK = True : Jlzcg = collZjjg(randIdx) & zjcg
          Exit For
        End If
      Next iB
      If bolOK Then Exit For
    Next iA
    MeNet.ProgressBar1.Value = 80
    If bolOK Then
      ABC = Nothing
      ' The ring string is cut into four-character pieces, which lines up with its entries when
      ' each is four characters long: three entries give 12 characters and three pieces.
      For iC = 1 To CInt(Jlzcg.Length / 4)
        zjcg = Mid(Jlzcg, (iC * 4) - 3, 4)
        zjcg = DcJmJmZf(zjcg, 2, MyMm)
        ABC += zjcg & ","
      Next iC
      If MeGame.IsDisposed Then MeGame = New FormGame() : MeGame.Show() Else MeGame.TextBox11.Text = ABC
    Else
      ' The failure message depends on which game node is selected.
      If MeNet.TreeView1.SelectedNode.Text = "环形接龙" Then
        MeNet.mnuText.Text = "请另选字或增大接龙深度！"
      Else
        MeNet.mnuText.Text = "没有找到，请另选字！"
      End If

      MeNet.DataGridView1.Enabled = True : MeNet.ListBox4.Enabled = True
      MeNet.Cursor = Cursors.Arrow
    End If
    MeNet.ProgressBar1.Value = 100
  End Sub

  '接龙二个字....
  Private Function GetJlcl(ByVal jlsd As Short, ByVal strK As String, _
    ByRef arrFind As ArrayList) As Boolean
    Dim zjcg As String = Nothing : Randomize()
    ' arrSzcySz holds the sorted first characters, so IndexOf finds the first entry starting with
    ' strK and its group follows it.
    Dim index As Integer = Array.IndexOf(arrSzcySz, strK), Nzjsl As Short
    Dim index1 As Integer = index + 300, Nstr As String, strZf As String
    If index1 > (arrSzcySz.Length - 1) Then index1 = (arrSzcySz.Length - 1)
    Nstr = Nothing
    Dim Ari1 As Integer, arKify As Integer
    Dim Ari2 As Integer, Ari3 As Integer, Gb1 As Boolean, Ari5 As Integer
    ' This counts how many entries in the 300-wide window start with strK.
    For Ari1 = index To index1
      Nstr = arrSzcySz(Ari1) : If Nstr <> strK Then Exit For Else Nzjsl += 1
    Next Ari1
    For Ari2 = 1 To Nzjsl
      ' This picks a random entry in the group; with index 120 and Nzjsl 5 the pick lies between
      ' 120 and 124. Up to Nzjsl draws are made, preferring an entry whose fourth character can be
      ' continued; otherwise the last draw is kept.
      arKify = CShort(index + Int(Rnd() * Nzjsl))
      zjcg = arrSzcy(arKify) : strZf = Mid(zjcg, 4, 1)
      If collBcfsz.Contains(strZf) Then Exit For
    Next Ari2
    arrFind.Add(zjcg) : '增加第一个接龙的汉字(首汉字)...
    For Ari3 = 1 To jlsd
      Gb1 = False : strZf = Mid(zjcg, 4, 1)
      ' When the linking character starts no entry, the chain cannot go on, so a message is set
      ' and False returned.
      index = Array.IndexOf(arrSzcySz, strZf) : If index = -1 Then
        If MeNet.TreeView1.SelectedNode.Text = "环形接龙" Then
          MeNet.mnuText.Text = "请另选字或增大接龙深度！"
        Else
          MeNet.mnuText.Text = "没有找到，请另选字！"
        End If
        MeNet.Cursor = Cursors.Arrow : Return False
      End If
      index1 = index + 300 : Nzjsl = 0 : If index1 > (arrSzcySz.Length - 1) Then index1 = (arrSzcySz.Length - 1)
      For Ari5 = index To index1
        Nstr = arrSzcySz(Ari5) : If Nstr <> strZf Then Exit For
        Nzjsl += 1
      Next Ari5
      ' Up to Nzjsl*3+1 random draws look for a next entry whose fourth character can itself be
      ' continued; Gb1 records whether one was found.
      For Ari2 = 0 To Nzjsl * 3
        arKify = CShort(index + Int(Rnd() * Nzjsl))
        zjcg = arrSzcy(arKify)
        strZf = Mid(zjcg, 4, 1)
        If collBcfsz.Contains(strZf) Then Gb1 = True : Exit For
      Next Ari2
      ' Repeated entries are not added, so the chain may end up shorter than jlsd+1 entries.
      ' CyjlSx retries for that reason.
      If arrFind.Contains(zjcg) = False Then arrFind.Add(zjcg)
      ' With no continuable entry the chain stops after this one, but the function still returns
      ' True.
      If Gb1 = False Then Exit For
    Next Ari3
    Return True
  End Function

  '产生绘变词条的c_f_root....
  Friend Function GetBcfCysz(ByRef collBcf As Collection, _
    ByVal checkSl As Boolean) As Boolean
    ' The sort puts entries that share a first character next to each other. arrSzcySz then
    ' mirrors arrSzcy index for index with those first characters, which the chain searches rely
    ' on.
    Array.Sort(arrSzcy) : Dim collBcfJg As New Collection, str1 As String, str As String
    collBcfsz = New Collection : ReDim arrSzcySz(UBound(arrSzcy))
    For hyi As Integer = 0 To UBound(arrSzcy)
      str = Mid(arrSzcy(hyi), 1, 1) : str1 = Mid(arrSzcy(hyi), 4, 1) : arrSzcySz(hyi) = str
      '要把汉字与序号对应起来.....
      If collBcfsz.Contains(str) = False Then collBcfsz.Add(str, str) : collBcf.Add(str, str)
      ' collBcfJg gathers the distinct characters found at position 4.
      If collBcfJg.Contains(str1) = False Then collBcfJg.Add(str1, str1)
    Next hyi
    ' Only first characters that also appear at position 4 of some entry are kept in collBcfsz, so
    ' a chain can both reach and leave them.
    For Each obj As Object In collBcfsz
      If collBcfJg.Contains(CStr(obj)) = False Then collBcfsz.Remove(obj)
    Next
    ' With checkSl the ByRef argument is pointed at collBcfsz itself; without it, the caller keeps
    ' every first character added above.
    If checkSl Then collBcf = collBcfsz
    collBcfJg.Clear()
    Return True
  End Function

  '接龙(汉字四角码音形码谜面...金雀、杜鹃、...)
  Friend Sub GetCymf()
    ' The puzzle is a 16-by-5 table: four entries of four characters each.
    arrWmWzJj = New String(15, 4) {} : Dim collXz As ArrayList
    Dim cym As String = "" : Randomize() : Dim SlZm As Integer = arrSzcy.Length
    Dim arrGdZf() As Char, collWz As Collection, lA As Integer
    Dim temp As Integer, qbZy As String
    Dim cxjj As String, Sl1 As Integer
    Dim temp1 As String
    Dim ia As Integer, j As Integer, seek1 As Integer
    ' Seven candidate RGB colours; five distinct ones are drawn below.
    Dim strValue() As String = {"255,0,0", "0,255,0", "61,114,235", _
    "255,255,0", "0,255,255", "255,0,255", "19,180,177"}
    Dim valueIdx(4) As String : Dim flag_Idx As String = Nothing
    Dim nIdx As Integer, Loopi As Integer = 0
    Do
      nIdx = Int(Rnd() * strValue.Length)
      ' flag_Idx records the indexes used so far. Each index is a single digit from 0 to 6, so
      ' InStr detects a repeat exactly.
      If InStr(flag_Idx, nIdx.ToString) > 0 Then GoTo labNext
      flag_Idx += nIdx.ToString() : valueIdx(Loopi) = strValue(nIdx) : Loopi += 1
      If Loopi > 4 Then Exit Do
labNext:
    Loop While (True)
    MeNet.ProgressBar1.Value = 15 : collXz = New ArrayList
    ' A random entry's first four characters form the seed, and Sl1 (1 to 4) is the position where
    ' the other entries must share a seed character.
    Do : seek1 = Int(Rnd() * SlZm) : qbZy = Mid(arrSzcy(seek1), 1, 4)
      Sl1 = Int(Rnd() * 4 + 1) : j = 0
      Do
        For Ni As Integer = 0 To UBound(arrSzcy)
          temp1 = Mid(arrSzcy(Ni), 1, 4) : cxjj = Mid(arrSzcy(Ni), 5)
          '确定字串能链接且与原串不存在...
          If (Mid(temp1, Sl1, 1) = qbZy.Chars(j)) AndAlso collXz.IndexOf(temp1 & cxjj) = -1 Then
            '假定连接之间不能有重复的字（每个字返回一次，即单字不能相互连接），判断如下...
            arrGdZf = temp1.ToCharArray()
            ' An entry is accepted only if it shares no character with the entries chosen so far.
            If cym.IndexOfAny(arrGdZf) = -1 Then
              cym += temp1 : collXz.Add(temp1 & cxjj) : Exit For
            End If
          End If
        Next Ni
        j += 1
      Loop While (j <= 3)
      ' With fewer than four entries found, everything is reset and a new random seed is tried.
      If collXz.Count >= 4 Then Exit Do
      collXz.Clear() : cym = ""
    Loop While (True)
    '产生谜面........
    MeNet.ProgressBar1.Value = 25 : seek1 = 0 : temp = 0
    Do
      ' Each chosen entry's first four characters are decoded and laid out as four cells; seek1
      ' runs from 0 to 15 over the four entries.
      qbZy = Mid(collXz(temp), 1, 4) : qbZy = DcJmJmZf(qbZy, 2, MyMm)
      arrGdZf = qbZy.ToCharArray() : ia = 0 : Do
        arrWmWzJj(seek1, 0) = arrGdZf(ia)
        arrWmWzJj(seek1, 1) = seek1
        ' The cell at the shared position gets the fifth colour. The other cells get their entry's
        ' colour, so seek1 = 9 belongs to entry 2 and takes valueIdx(2).
        If (ia = Sl1 - 1) Then
          arrWmWzJj(seek1, 2) = valueIdx(4)
        Else
          arrWmWzJj(seek1, 2) = valueIdx(seek1 \ 4)
        End If
        ' Column 4 keeps the rest of the entry followed by the decoded text, and column 1 keeps
        ' the cell's original position.
        arrWmWzJj(seek1, 4) = Mid(collXz(temp), 5) & qbZy
        seek1 += 1 : ia += 1 : Loop While (ia <= 3)
      ' After four entries seek1 reaches 16, which ends the layout.
      If seek1 >= 15 Then Exit Do
      MeNet.ProgressBar1.Value = 25 + ((temp + 1) * 5) : temp += 1
    Loop While (temp <= 3)

    collWz = New Collection
    Dim arrCfz(15, 3) As String : seek1 = 0
    Do
      ' Cells 0 to 15 are drawn at random without repeats, keyed by their string form, giving a
      ' shuffled order in arrCfz.
      lA = Int(Rnd() * 16)
      If collWz.Contains(lA.ToString) = False Then
        collWz.Add(lA, lA.ToString) : Else : GoTo label_1
      End If
      arrCfz(seek1, 0) = arrWmWzJj(lA, 0) : arrCfz(seek1, 1) = arrWmWzJj(lA, 1)
      arrCfz(seek1, 2) = arrWmWzJj(lA, 2) : arrCfz(seek1, 3) = arrWmWzJj(lA, 4)
      MeNet.ProgressBar1.Value = 45 + ((seek1 + 1) * 2) : seek1 += 1
      If seek1 > 15 Then Exit Do
label_1:
    Loop While (True)

    MeNet.ProgressBar1.Value = 80 : lA = 0
    Do
      ' Only columns 0 to 2 are written back shuffled. Column 4 stays in its original row, and
      ' column 1 still points to it.
      arrWmWzJj(lA, 0) = arrCfz(lA, 0) : arrWmWzJj(lA, 1) = arrCfz(lA, 1)
      arrWmWzJj(lA, 2) = arrCfz(lA, 2) : lA += 1
    Loop While (lA <= 15)
    collWz.Clear() : lA = arrWmWzJj.Length : MeNet.ProgressBar1.Value = 90
    valueIdx = Nothing : strValue = Nothing : arrCfz = Nothing
  End Sub

  '词条分类......
  Friend Sub QwchCl(ByRef arrGjcLb() As String)
    MeNet.ProgressBar1.Visible = True : MeNet.ProgressBar1.Value = 1
    Dim arrayList1 As New ArrayList, kxOrWx As Integer
    Dim sql_ As String, i As Integer, strTable As String = "hzck"
    Dim strData As String, sql_1 As String, yXl1 As Short, gb As Boolean
    ' RadYk picks table hzck and RadXk picks cxjg; both are read from hzck.mdb.
    If MeNet.RadYk.Checked = True Then strTable = "hzck" Else If MeNet.RadXk.Checked = True Then strTable = "cxjg"
    strData = DirPath & "data\hzck.mdb"
    For i = 0 To arrGjcLb.Length - 1
      '通过查询参数的汉字列表进行查询....
      sql_1 = arrGjcLb(i) : sql_1 = DcJmJmZf(sql_1, 1, MyMm) : arrGjcLb(i) = sql_1
      If MeNet.ProgressBar1.Value < 15 Then MeNet.ProgressBar1.Value += 1
    Next i
    MeNet.ProgressBar1.Value = 15
    For i = 0 To arrGjcLb.Length - 1
      ' One query runs per keyword and the results are added together without removing duplicates,
      ' so a row matching two keywords appears twice.
      sql_ = "select ID,YM,CM,CX,JG from " & strTable & " where (instr(CM,'" & arrGjcLb(i) & "') > 0)"
      gb = ModSub.DataSeek(strData, strTable, sql_)
      If gb Then
        yXl1 = MdbTable.Rows.Count
        If yXl1 > 0 Then
          For i1 As Integer = 0 To yXl1 - 1
            MdbRow = MdbTable.Rows(i1)
            ' The five fields are joined with commas and split again below by comma position, so a
            ' comma inside a field would move the later fields.
            arrayList1.Add(MdbRow(0) & "," & MdbRow(1) & "," & MdbRow(2) & "," & MdbRow(3) & "," & MdbRow(4))
          Next i1
        End If
      End If
      If MeNet.ProgressBar1.Value < 70 Then MeNet.ProgressBar1.Value += 2
    Next i
    MeNet.ProgressBar1.Value = 70 : yXl1 = arrayList1.Count : ReDim arrWmWzJj(yXl1 - 1, 4)
    ' Grid rows are the record count halved and rounded up, since each row shows two records: 7
    ' records need 4 rows.
    If (yXl1 Mod 2) = 0 Then kxOrWx = yXl1 \ 2 Else kxOrWx = (yXl1 \ 2) + 1
    DrawSpaceGrid(CShort(kxOrWx - 1), False)
    MeNet.ProgressBar1.Value = 80
    Dim objStr As String, therance1 As Short
    Dim n1 As Short
    For i = 0 To yXl1 - 1
      objStr = arrayList1.Item(i) : therance1 = InStr(objStr, ",")
      arrWmWzJj(i, 0) = Mid(objStr, 1, therance1 - 1)
      n1 = SonIndexMonth(objStr, ",", 2) : arrWmWzJj(i, 1) = Mid(objStr, therance1 + 1, n1 - therance1 - 1)
      therance1 = SonIndexMonth(objStr, ",", 3) : arrWmWzJj(i, 2) = Mid(objStr, n1 + 1, therance1 - n1 - 1)
      n1 = SonIndexMonth(objStr, ",", 4) : arrWmWzJj(i, 3) = CStr(Mid(objStr, therance1 + 1, n1 - therance1 - 1))
      arrWmWzJj(i, 4) = CStr(Mid(objStr, n1 + 1))
    Next i
    MeNet.ProgressBar1.Value = 90 : WriteChToGrid(0, CShort(kxOrWx)) : MeNet.ProgressBar1.Value = 100
    ' At 60 records or fewer, RadXk is disabled unless it is checked; above 60, both table choices
    ' are enabled.
    MeNet.mnuText.Text = "查到记录数：" & yXl1 : If (yXl1 <= 60) Then
      If MeNet.RadXk.Checked = False Then MeNet.RadXk.Enabled = False
    Else
      MeNet.RadYk.Enabled = True : MeNet.RadXk.Enabled = True
    End If
    MeNet.ProgressBar1.Visible = False
  End Sub

  '获取汉字分离结果目录....
  Friend Sub GetHyck(ByVal cxWay As String, ByVal cxKey As String)
    Try
      ' The try covers only the cursor and progress bar setup, and any error there is ignored.
      MeNet.Cursor = New Cursor(DhGb) : MeNet.ProgressBar1.Visible = True : MeNet.ProgressBar1.Value = 10
    Catch ex As Exception
    End Try
    Dim sql As String = Nothing : StrTable = Nothing
    If MeNet.RadYk.Checked = True Then StrTable = "hzck" Else If MeNet.RadXk.Checked = True Then StrTable = "cxjg"
    Dim strData As String = DirPath & "data\hzck.mdb", splitStr As String = "，"
    ' The branch is chosen by the global CxFs; cxWay matters only in the "趣味" case.
    Select Case CxFs
      Case "音码"
        ' The pinyin code is trimmed, lowercased and matched as a prefix of YM.
        cxKey = LCase(Trim(cxKey)) : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where (YM like '" & SqlStr(cxKey) & "%')"
      Case "英语"
        Select Case cxKey
          Case "单词"
          Case "相关词" : MeNet.mnuText.Text = "输入完整单词！"
          Case "相似词" : MeNet.mnuText.Text = "输入完整单词！"
          Case "同根词" : MeNet.mnuText.Text = "输入结构单元！"
          Case "按中文" : MeNet.mnuText.Text = "输入中文关键词！"
        End Select
        ' English modes only set a prompt here and return without querying.
        MeNet.Cursor = Cursors.Arrow : MeNet.DataGridView1.Enabled = True
        MeNet.mnuText.Enabled = True : MeNet.LabSeek.Enabled = True
        MeNet.ProgressBar1.Visible = False : Exit Sub
      Case "字数"
        ' Below 11 the length must match exactly; from 11 up it is a minimum. Entries containing
        ' the full-width comma splitStr are excluded, so "4" finds four-character entries without
        ' a comma.
        Dim iLen As Short = Val(cxKey)
        If iLen < 11 Then
          sql = "select ID,YM,CM,CX,JG from " & StrTable & " where (len(CM)= " & iLen & " and instr(CM,'" & splitStr & "' ) = 0 )"
        Else
          sql = "select ID,YM,CM,CX,JG from " & StrTable & " where (len(CM) >= " & iLen & " and instr(CM,'" & splitStr & "' ) = 0 )"
        End If
      Case "句子"
        Dim iKen As Short
        ' Sentences must contain the comma, and the +1 counts that comma: a key of 8 looks for CM
        ' of length 9, exactly when under 18 and as a minimum otherwise.
        iKen = Val(cxKey) + 1
        If iKen < 18 Then
          sql = "select ID,YM,CM,CX,JG  from " & StrTable & " where (len(CM)= " & iKen & " and instr(CM,'" & splitStr & "' ) > 0 )"
        Else
          sql = "select ID,YM,CM,CX,JG  from " & StrTable & " where (len(CM)>= " & iKen & " and instr(CM,'" & splitStr & "' ) > 0 )"
        End If
      Case "叠字"
        Select Case cxKey
          ' Each pattern compares character positions with mid; for "ABAC", characters 1 and 3
          ' must match in a four-character CM.
          Case "AA" : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( len(CM)= 2  and mid(CM,1,1)= mid(CM,2 ,1) )"
          Case "ABB" : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( len(CM)= 3  and mid(CM,2,1)= mid(CM,3 ,1) )"
          Case "AAB" : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( len(CM)= 3  and mid(CM,1,1)= mid(CM,2 ,1) )"
          Case "AABC" : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( len(CM)= 4  and mid(CM,1,1)= mid(CM,2 ,1) and mid(CM,3,1)<> mid(CM,4 ,1) )"
          Case "ABAC" : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( len(CM)= 4  and mid(CM,1,1)= mid(CM,3 ,1) )"
          Case "ABCA" : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( len(CM)= 4  and mid(CM,1,1)= mid(CM,4 ,1) )"
          Case "ABBC" : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( len(CM)= 4  and mid(CM,2,1)= mid(CM,3 ,1) )"
          Case "ABCB" : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( len(CM)= 4  and mid(CM,2,1)= mid(CM,4 ,1) )"
          Case "ABCC" : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( len(CM)= 4  and mid(CM,3,1)= mid(CM,4 ,1)  and mid(CM,1,1)<> mid(CM,2 ,1) )"
          Case "AABB" : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( len(CM)= 4  and mid(CM,1,1)= mid(CM,2 ,1)  and mid(CM,3,1) = mid(CM,4 ,1) )"
        End Select
      Case "结构"
        ' Only the first two characters of the key are matched as a prefix of JG.
        sql = "select ID,YM,CM,CX,JG from " & StrTable & " where (JG like '" & SqlStr(Mid(cxKey, 1, 2)) & "%')"
      Case "词性"
        Dim nodePath As String = MeNet.TreeView1.SelectedNode.FullPath
        ' With the tree separators and the mode name removed, the length of what is left decides
        ' how many leading CX characters must match: 2 or 3 compare one, 4 compare four, and 5 or
        ' 6 compare six. Any other length leaves sql empty.
        nodePath = Replace(nodePath, "\", "") : nodePath = Replace(nodePath, CxFs, "")
        Select Case nodePath.Length
          Case 2 : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where (mid(CX,1,1) = '" & Mid(nodePath, 1, 1) & "')"
          Case 3 : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where (mid(CX,1,1) = '" & Mid(nodePath, 1, 1) & "')"
          Case 4 : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where (mid(CX,1,4)=  '" & Mid(nodePath, 1, 4) & "')"
          Case 5, 6 : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where (mid(CX,1,6)= '" & Mid(nodePath, 1, 6) & "')"
        End Select
      Case "分类"
        ' This case sets only a message; sql stays Nothing, so the check after the Select exits.
        MeNet.mnuText.Text = "还在建设中，敬请期待！" : MeNet.ProgressBar1.Visible = False : MeNet.Cursor = Cursors.Arrow
      Case "趣味"
        ' The category and subcategory select a fixed keyword list, and QwchCl runs its own
        ' queries and fills the grid.
        Select Case cxWay
          Case "动物类"
            Select Case cxKey
              Case "走兽类"
                Dim LbArr1() As String = {"马", "麝", "熊", "骆驼", "豹", "豺", "狗", "狐", "狼", "鼠", "兔", "猴", "兽", "骡", "驴", "牛", "猪", "羊", "鹿", "象", "猫", "耗子", "狮", "犬", "虎", "蝙蝠"}
                QwchCl(LbArr1)
              Case "飞禽类"
                Dim LbArr1() As String = {"鹰", "鹭", "莺", "鹬", "海鸥", "鹦鹉", "杜鹃", "乌鸦", "喜鹊", "燕", "麻雀", "鸟", "鹞", "鸡", "孔雀", "鸭", "凫", "鹅", "雁", "鸽", "乌", "鸦", "鹤", "凤凰"}
                QwchCl(LbArr1)
              Case "昆虫类"
                Dim LbArr1() As String = {"蜂", "蚊", "蝇", "虫", "蚤", "蚕", "蝉", "螳螂", "蚂蚁", "蛾", "蜻蜓", "蝎"}
                QwchCl(LbArr1)
              Case "爬游类"
                Dim LbArr1() As String = {"鲸", "鱼", "泥鳅", "虾", "蟹", "龙", "蛇", "蜗", "蚌", "鳄", "变色龙", "龟", "蛙", "豚"}
                QwchCl(LbArr1)
            End Select
          Case "植物类"
            Select Case cxKey
              Case "树木"
                Dim LbArr1() As String = {"树", "木", "板", "橘", "枳", "樱", "森林", "荆", "桑", "槐", "椿", "萱", "材", "竹", "菩提", "李", "松", "柳"}
                QwchCl(LbArr1)
              Case "花草"
                Dim LbArr1() As String = {"花", "草", "兰", "芙蓉", "桂子", "麦", "万紫", "天香", "春华", "艾", "蕾", "苗", "蕙", "藕", "苞", "蕊", "萍", "菊", "菜"}
                QwchCl(LbArr1)
              Case "根叶果"
                Dim LbArr1() As String = {"叶", "根", "枝", "芒", "瓜", "蒂", "果", "杏", "种", "茎", "枣", "梨", "桃", "梅"}
                QwchCl(LbArr1)
            End Select
          Case "数字类"
            Select Case cxKey
              Case "零无半少空倍多"
                Dim LbArr1() As String = {"零", "无", "半", "少", "空", "倍", "多"}
                QwchCl(LbArr1)
              Case "一单只孤独"
                Dim LbArr1() As String = {"一", "单", "只", "孤", "独"}
                QwchCl(LbArr1)
              Case "二两三四五"
                Dim LbArr1() As String = {"二", "两", "三", "四", "五"}
                QwchCl(LbArr1)
              Case "六七八九十"
                Dim LbArr1() As String = {"六", "七", "八", "九", "十"}
                QwchCl(LbArr1)
              Case "百千万亿多"
                Dim LbArr1() As String = {"百", "千", "万", "亿", "多"}
                QwchCl(LbArr1)
            End Select
          Case "人体类"
            Select Case cxKey
              Case "头部"
                Dim LbArr1() As String = {"毛", "发", "额", "面", "项", "颈", "咽", "唇", "脸", "头", "喉", "牙", "舌", "嘴", "口", "首", "脑", "眉", "眼", "目", "耳", "鼻"}
                QwchCl(LbArr1)
              Case "四肢"
                Dim LbArr1() As String = {"肩", "臂", "手", "掌", "指", "腕", "肢", "腿", "脚", "膝", "足", "踵", "趾", "股"}
                QwchCl(LbArr1)
              Case "躯体"
                Dim LbArr1() As String = {"肤", "皮", "胸", "心", "血", "肉", "体", "肝", "胆", "肺", "肠", "肚", "胃", "脐", "腹", "背", "腰", "骨", "肌"}
                QwchCl(LbArr1)
            End Select
        End Select
        Exit Sub
    End Select
    ' Cases that built no query end here without searching.
    If sql = Nothing Then Exit Sub
    MeNet.ProgressBar1.Value = 20 : GetSeekData(strData, StrTable, sql)
  End Sub

  '执行Sql语句搜索....
  Friend Sub GetSeekData(ByVal strData As String, ByVal tableName As String, _
    ByVal strSql As String)
    ' DataSeek leaves the result rows in MdbTable, which the code below reads.
    Dim bR As Boolean = ModSub.DataSeek(strData, tableName, strSql) : MeNet.ProgressBar1.Value = 30
    If bR Then
      Dim shCnt As Short, iLoop As Integer, findIdx As Integer : shCnt = MdbTable.Rows.Count
      MeNet.mnuText.Text = "查到记录数：" & shCnt
      If shCnt <= 60 Then
        If MeNet.RadXk.Checked = False Then MeNet.RadXk.Enabled = False
      Else
        ' In the "娱乐" mode the table choices are not re-enabled.
        If CxFs <> "娱乐" Then MeNet.RadYk.Enabled = True : MeNet.RadXk.Enabled = True
      End If
      Dim kx As Integer
      ' Two records go in each grid row, rounded up and capped at 200 rows: 451 records give 226
      ' rows, then 200.
      If (shCnt Mod 2) = 0 Then
        kx = shCnt \ 2
      Else
        kx = shCnt \ 2 + 1
      End If
      If kx > 200 Then kx = 200
      DrawSpaceGrid(CShort(kx - 1), False) : MeNet.ProgressBar1.Value = 40
      ' The array is sized for every record even when the grid is capped.
      ReDim arrWmWzJj(shCnt - 1, 4)
      If tableName = "hzck" Or tableName = "cxjg" Then
        '根据表产生相应的数据...
        For iLoop = 0 To shCnt - 1
          MdbRow = MdbTable.Rows(iLoop) : arrWmWzJj(iLoop, 0) = CStr(MdbRow(0))
          arrWmWzJj(iLoop, 1) = CStr(MdbRow(1)) : arrWmWzJj(iLoop, 2) = CStr(MdbRow(2))
          arrWmWzJj(iLoop, 3) = MdbRow(3).ToString : arrWmWzJj(iLoop, 4) = MdbRow(4).ToString
        Next iLoop
        MeNet.ProgressBar1.Value = 60
      ElseIf (tableName = "hfck") Then
        ' hfck returns only IDs, which are sorted and then looked up in the full hzck table read
        ' in ID order.
        Dim arrSeekIdx(shCnt - 1) As Integer, loopi As Integer, CntSum As Integer
        Dim Ni As Integer : For loopi = 0 To shCnt - 1 : Application.DoEvents() : MdbRow = MdbTable.Rows(loopi) : arrSeekIdx(loopi) = CInt(MdbRow(0)) : Next
        Array.Sort(arrSeekIdx) : MeNet.ProgressBar1.Value = 50
        tableName = "hzck" : strData = DirPath & "data\" & tableName & ".mdb"
        strSql = "select ID,YM,CM,CX,JG from " & tableName & " Order By ID ASC"
        bR = ModSub.DataSeek(strData, tableName, strSql)
        If bR Then
          CntSum = MdbTable.Rows.Count : Dim tempId As Integer, index As Integer
          ' The scan starts at row ID-1 for the smallest ID, which lines up only if hzck IDs count
          ' up from 1 without gaps. For a smallest ID of 150 it starts at row 149.
          For Ni = arrSeekIdx(0) - 1 To CntSum - 1
            MdbRow = MdbTable.Rows(Ni) : tempId = CInt(MdbRow(0)) : index = Array.IndexOf(arrSeekIdx, tempId)
            If index >= 0 Then
              arrWmWzJj(findIdx, 0) = CStr(tempId) : arrWmWzJj(findIdx, 1) = CStr(MdbRow(1))
              arrWmWzJj(findIdx, 2) = CStr(MdbRow(2)) : arrWmWzJj(findIdx, 3) = MdbRow(3).ToString
              arrWmWzJj(findIdx, 4) = MdbRow(4).ToString : findIdx += 1
            End If
            If findIdx > shCnt Then Exit For
          Next Ni
          MeNet.ProgressBar1.Value = 70
        End If
      End If
      WriteChToGrid(0, CShort(kx)) : pictureTextImg = Nothing : MeNet.ProgressBar1.Value = 90
    Else
      MeNet.mnuText.Text = "库中可能无此数据！"
    End If
    ' Only these modes re-enable the search label here.
    If CxFs = "音码" OrElse CxFs = "词义" OrElse CxFs = "词目" Then MeNet.LabSeek.Enabled = True
    MeNet.DataGridView1.Enabled = True : MeNet.Cursor = Cursors.Arrow : MeNet.ProgressBar1.Visible = False
  End Sub

  '根据查询字符串进行搜索....
  Friend Sub SearchChAn(ByVal strKey As String)
    Dim seekData As String, sql As String = Nothing, StrTable As String = "hzck", cxcy As String
    If MeNet.RadYk.Checked = True Then StrTable = "hzck" Else If MeNet.RadXk.Checked = True Then StrTable = "cxjg"
    Dim strData As String = DirPath & "data\hzck.mdb", bR As Boolean, n As Integer, shCnt As Integer
    Select Case CxFs
      Case "英语"
        ' English lookups use yyck.mdb with the fields CM, FJ and CY, turn off both table choices,
        ' and take the submode from the selected node's text.
        StrTable = "yyck" : strData = DirPath & "data\yyck.mdb" : cxcy = MeNet.TreeView1.SelectedNode.Text
        MeNet.RadXk.Enabled = False : MeNet.RadYk.Enabled = False
        Select Case cxcy
          Case "单词"
            sql = "select CM,FJ,CY from " & StrTable & " where (CM like '" & SqlStr(strKey) & "%')"
            bR = ModSub.DataSeek(strData, StrTable, sql)
            If bR Then
              DrawSpaceGrid(50, False)
              shCnt = MdbTable.Rows.Count : ReDim arrWmWzJj(shCnt - 1, 4)
              For i1 As Integer = 0 To shCnt - 1
                MdbRow = MdbTable.Rows(i1) : arrWmWzJj(i1, 0) = CStr(MdbRow(0))
                arrWmWzJj(i1, 1) = CStr(MdbRow(1)) : arrWmWzJj(i1, 2) = CStr(MdbRow(2))
              Next i1 : WriteChToGrid(0, CShort((shCnt + 1) \ 2))
            End If
          Case "相关词"
            StrTable = "yyck" : strData = DirPath & "data\yyck.mdb"
            sql = "select CY from " & StrTable & " where (CM = '" & SqlStr(strKey) & "')"
            bR = ModSub.DataSeek(strData, StrTable, sql)
            If bR Then
              ' CyFc splits the word's CY text into meaning pieces; each piece is then searched
              ' for in the CY of other words.
              MdbRow = MdbTable.Rows(0) : Dim objValue As String : objValue = CStr(MdbRow(0))
              Dim arrCyfc() As String : bR = CyFc(objValue, arrCyfc) : DrawSpaceGrid(50, False)
              If bR Then
                Dim findIdx As Integer : findIdx = 0
                For i1 As Integer = 0 To UBound(arrCyfc)
                  objValue = arrCyfc(i1)
                  sql = "select CM,FJ,CY from " & StrTable & " where (instr(CY,'" & SqlStr(objValue) & "') > 0)"
                  bR = ModSub.DataSeek(strData, StrTable, sql)
                  If bR Then
                    shCnt = MdbTable.Rows.Count
                    If i1 = 0 Then
                      ReDim arrWmWzJj(shCnt - 1, 4)
                    Else
                      ' ReDim without Preserve creates a new array, so the rows found earlier are
                      ' copied over from arrOld, which still refers to the old one.
                      Dim arrOld(,) As String = arrWmWzJj
                      ReDim arrWmWzJj(findIdx + shCnt - 1, 4)
                      For i3 As Integer = 0 To findIdx - 1
                        For i4 As Integer = 0 To 4 : arrWmWzJj(i3, i4) = arrOld(i3, i4) : Next i4
                      Next i3
                    End If
                    For i2 As Integer = 0 To shCnt - 1
                      MdbRow = MdbTable.Rows(i2) : arrWmWzJj(findIdx, 0) = CStr(MdbRow(0))
                      arrWmWzJj(findIdx, 1) = CStr(MdbRow(1)) : arrWmWzJj(findIdx, 2) = CStr(MdbRow(2))
                      findIdx += 1
                    Next i2
                  End If
                  ' The loop stops after the piece with index 3, so at most four pieces are
                  ' searched.
                  If i1 > 2 Then Exit For
                Next i1
                WriteChToGrid(0, findIdx)
              End If
            End If
          Case "按中文"
            sql = "select CM,FJ,CY from " & StrTable & " where (instr(CY,'" & SqlStr(strKey) & "') > 0)"
            bR = ModSub.DataSeek(strData, StrTable, sql)
            If bR Then
              DrawSpaceGrid(50, False) : shCnt = MdbTable.Rows.Count : ReDim arrWmWzJj(shCnt - 1, 4)
              For i2 As Integer = 0 To shCnt - 1
                MdbRow = MdbTable.Rows(i2) : arrWmWzJj(i2, 0) = CStr(MdbRow(0))
                arrWmWzJj(i2, 1) = CStr(MdbRow(1)) : arrWmWzJj(i2, 2) = CStr(MdbRow(2))
              Next i2
              WriteChToGrid(0, CShort((shCnt + 1) \ 2))
            End If
          Case "相似词"
            ' Similar words must be the same length and differ in at most one position: for "cat",
            ' "cut" matches in two of three positions and is kept, while "dog" is dropped.
            If strKey.Length < 3 Then
              Beep() : MeNet.mnuText.Text = "至少要三个字符！"
            Else
              sql = "select CM,FJ,CY from " & StrTable & " where (len(CM)= " & strKey.Length & ")"
              bR = ModSub.DataSeek(strData, StrTable, sql)
              If bR Then
                DrawSpaceGrid(50, False) : shCnt = MdbTable.Rows.Count : Dim count As Integer
                Dim arraList As New ArrayList, collFj As New ArrayList, collCy As New ArrayList
                For i2 As Integer = 0 To shCnt - 1
                  MdbRow = MdbTable.Rows(i2) : seekData = CStr(MdbRow(0)) : count = 0
                  For i3 As Integer = 0 To seekData.Length - 1
                    If seekData.Chars(i3) = strKey.Chars(i3) Then count += 1
                  Next i3
                  If count >= seekData.Length - 1 Then
                    arraList.Add(seekData) : collFj.Add(MdbRow(1)) : collCy.Add(MdbRow(2))
                  End If
                Next i2
                shCnt = arraList.Count
                If shCnt > 0 Then
                  ReDim arrWmWzJj(CInt(shCnt), 4)
                  For i2 As Integer = 0 To shCnt - 1
                    arrWmWzJj(i2, 0) = CStr(arraList.Item(i2))
                    arrWmWzJj(i2, 1) = CStr(collFj(i2))
                    arrWmWzJj(i2, 2) = CStr(collCy(i2))
                  Next i2
                  WriteChToGrid(0, CShort((shCnt + 1) \ 2))
                End If
              End If
            End If
          Case "同根词"
            '结构单元同根词...
            If strKey.Length < 2 Then
              Beep() : MeNet.mnuText.Text = "至少要二个字符！"
            Else
              sql = "select CM,FJ,CY from " & StrTable & " where (instr(CM,'" & SqlStr(strKey) & "') > 0)"
              bR = ModSub.DataSeek(strData, StrTable, sql)
              If bR Then
                If bR Then
                  DrawSpaceGrid(50, False) : shCnt = MdbTable.Rows.Count
                  ReDim arrWmWzJj(shCnt - 1, 4)
                  For i2 As Integer = 0 To shCnt - 1
                    MdbRow = MdbTable.Rows(i2) : arrWmWzJj(i2, 0) = CStr(MdbRow(0))
                    arrWmWzJj(i2, 1) = CStr(MdbRow(1)) : arrWmWzJj(i2, 2) = CStr(MdbRow(2))
                  Next i2
                  WriteChToGrid(0, CShort((shCnt + 1) \ 2))
                End If
              End If
            End If
        End Select
        ' English modes always return here without calling GetSeekData.
        MeNet.DataGridView1.Enabled = True : MeNet.ProgressBar1.Visible = False : Exit Sub
      Case "音码"
        ' A numeric key searches by ID: "12" gives ID = 12. Otherwise at most the first four
        ' characters, lowercased, are a prefix of YM, so "zhongguo" becomes "zhon".
        n = Val(strKey)
        If n > 0 Then : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where (ID = " & n & ")"
        Else
          If Len(strKey) > 4 Then strKey = CStr(Mid(strKey, 1, 4))
          strKey = LCase(strKey) : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where (YM like '" & SqlStr(strKey) & "%')"
        End If
      Case "词目"
        Dim temPstr As String = MeNet.TreeView1.SelectedNode.Text, tem1 As Single
        Dim arr2(,) As String = New String(,) {{"任意个字", "1234"}, {"第一个字", "1"}, _
          {"第二个字", "2"}, {"第三个字", "3"}, {"第四个字", "4"}, {"最后一字", "0"}, _
          {"包含某字", "-1"}, {"第一二字", "12"}, {"第一三字", "13"}, {"第一四字", "14"}, _
          {"第二三字", "23"}, {"第二四字", "24"}, {"第三四字", "34"}}
        ' The node text maps to a code whose digits name the positions: 1234 means any leading
        ' text, 0 the last character, -1 containment. Text with no match leaves tem1 at 0 and so
        ' searches by the last character.
        For Ni As Integer = 0 To 12
          If temPstr = arr2(Ni, 0) Then tem1 = CSng(Val(arr2(Ni, 1))) : Exit For
        Next Ni
        ' Single-position codes keep one key character, -1 and the two-digit codes keep two, and
        ' 1234 keeps the whole key.
        If tem1 <= 4 Then
          If tem1 < 0 Then strKey = Mid(strKey, 1, 2) Else strKey = Mid(strKey, 1, 1)
        ElseIf tem1 < 100 Then
          strKey = Mid(strKey, 1, 2)
        End If
        strKey = DcJmJmZf(strKey, 1, MyMm)
        Select Case tem1
          Case 1234
            sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( mid(CM,1," & strKey.Length & ")= '" & SqlStr(strKey) & "')"
          Case 1, 2, 3, 4
            sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( mid(CM," & tem1 & ",1)= '" & SqlStr(strKey) & "')"
          Case 0 : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( right(CM,1)= '" & SqlStr(strKey) & "')"
          Case -1 : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where (instr(CM,'" & SqlStr(strKey) & "') > 0)"
          Case 12, 23, 34
            ' For adjacent pairs the first digit is the start position: 23 searches mid(CM,2,2).
            Dim iD As Integer = CInt(Val(Mid(CStr(tem1), 1, 1)))
            sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( mid(CM," & iD & ",2)= '" & SqlStr(strKey) & "')"
          Case 13 : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( mid(CM,1,1)= '" & SqlStr(Mid(strKey, 1, 1)) & "' " & _
          " and mid(CM,3,1)= '" & SqlStr(Mid(strKey, 2, 1)) & "')"
          Case 14 : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( mid(CM,1,1)= '" & SqlStr(Mid(strKey, 1, 1)) & "' " & _
          " and mid(CM,4,1)= '" & SqlStr(Mid(strKey, 2, 1)) & "')"
          Case 24 : sql = "select ID,YM,CM,CX,JG from " & StrTable & " where ( mid(CM,2,1)= '" & SqlStr(Mid(strKey, 1, 1)) & "' " & _
          " and mid(CM,4,1)= '" & SqlStr(Mid(strKey, 2, 1)) & "')"
        End Select
      Case "词义"
        ' Meaning search finds IDs in hfck whose CY contains the key; GetSeekData then resolves
        ' those IDs against hzck.
        StrTable = "hfck" : strData = DirPath & "data\hfck.mdb"
        sql = "select ID from " & StrTable & " where (instr(CY, '" & SqlStr(strKey) & "' )>0)"
      Case "娱乐"
        Dim temStr1 As String = MeNet.TreeView1.SelectedNode.Text
        MeNet.Cursor = New Cursor(DhGb) : MeNet.ProgressBar1.Visible = True : MeNet.ProgressBar1.Value = 10
        ' The game type comes from the selected node; each generator writes its own result and
        ' messages.
        Select Case temStr1
          Case "线形接龙" : CyjlXx(strKey)
          Case "环形接龙" : CyjlHx(strKey)
          Case "树形接龙" : CyjlSx(strKey)
        End Select
        MeNet.LabSeek.Enabled = True : MeNet.ProgressBar1.Visible = False : MeNet.ProgressBar1.Value = 0 : Exit Sub
    End Select
    MeNet.ProgressBar1.Value = 20 : GetSeekData(strData, StrTable, sql)
  End Sub

  '产生华康汉字编码列表视图...
  Friend Sub hkjhSeekChToList(ByVal strSql As String, ByVal StrDictBook As String)
    Dim arrIdx() As String, bolOk As Boolean
    Dim SlCount As Short : Dim tableName As String = Nothing
    ' RadYk picks the table name CM with credentials based on the book name; otherwise QT with
    ' fixed names.
    If MeNet.RadYk.Checked = True Then
      tableName = "CM"
      bolOk = DataJoin(strSql, StrDictBook & ".mdb", StrDictBook, "<PASSWORD>" & StrDictBook, 0, tableName)
    Else
      tableName = "QT"
      bolOk = DataJoin(strSql, StrDictBook & ".mdb", "hyck1", "<PASSWORD>hyck0", 0, tableName)
    End If
    If bolOk = False Then Exit Sub
    SlCount = 0 : arrIdx = Nothing
  End Sub

  '在网格视图化中写入数据库中搜索的字....
  Friend Sub WriteChToGrid(ByVal shStart As Short, ByVal shEnd As Short)
    Dim shCount As Short, hy As Integer, nLength As Short
    Dim fieldStr As String, index As Short, nCount As Integer, heightSum As Integer
    ' arrWmWzJj has five columns, so Length/5 is the record count: 50 elements make hk = 9.
    Dim hk As Integer = (arrWmWzJj.Length / 5) - 1, bgr As Integer
    bgr = CInt(MeNet.DataGridView1.RowCount) - 1
    If CxFs <> "英语" Then
      ' Grid row index shows records index*2 and index*2+1 after shStart, so row 3 shows records 6
      ' and 7. Writing stops past the last record or the last grid row. Other modes show column 2
      ' through DcJmJmZf in mode 2.
      For index = shStart To shEnd - 1
        shCount += 1 : If index > bgr Then Exit For
        For hy = 0 To 1 : nLength = CShort(index * 2 + hy) : If shStart + nLength > hk Then GoTo labEnd
          fieldStr = DcJmJmZf(arrWmWzJj(shStart + nLength, 2), 2, MyMm)
          MeNet.DataGridView1.Rows(index).Cells(hy).Value = fieldStr : Next hy
      Next index
    Else
      If CxFs = "英语" Then
        For index = shStart To shEnd - 1
          shCount += 1 : If index > bgr Then Exit For
          ' English mode shows column 0, the word itself.
          For hy = 0 To 1 : nLength = CShort(index * 2 + hy) : If shStart + nLength > hk Then GoTo labEnd
            MeNet.DataGridView1.Rows(index).Cells(hy).Value = arrWmWzJj(shStart + nLength, 0) : Next hy
        Next index
      End If
    End If
labEnd:
    ' The browser gets the panel height left below the visited rows plus one, but never less than
    ' 80. Five rows of 22 pixels take 132, so a 500-pixel panel leaves 368.
    heightSum = (shCount + 1) * MeNet.DataGridView1.RowTemplate.Height
    nCount = MeNet.Panel_left.Height - heightSum
    If nCount > 80 Then MeNet.WebBrowser1.Height = nCount Else MeNet.WebBrowser1.Height = 80
    '设置不选择...
    MeNet.DataGridView1.CurrentCell = Nothing : MeNet.LabelZj.Enabled = False
    MeNet.LabelJy.Enabled = False : MeNet.LabelFy.Enabled = False
    ' When only one row was visited, its first cell is selected and the click handler runs at once
    ' to show that record.
    If shCount = 1 Then
      MeNet.ProgressBar1.Visible = True : MeNet.DataGridView1.CurrentCell = _
      MeNet.DataGridView1.Item(0, 0) : FormNet.DataGridView1_CellContentClick(MeNet.DataGridView1, Nothing)
    Else
      MeNet.ProgressBar1.Visible = False
    End If
  End Sub

  '获取汉语字词句综合字谜....
  Public Function GetHyzj() As String
    Dim sql As String, bR As Boolean, strData As String
    ' The query finds riddles whose ZJ contains the current word.cm.
    sql = "select * from hyzj where (instr(ZJ,'" & SqlStr(word.cm) & "' ) > 0 )"
    strData = DirPath & "data\hyzj.mdb" : Dim strTable As String = "hyzj"
    bR = ModSub.DataSeek(strData, strTable, sql)
    If bR Then
      Dim lCount As Short, lRandom As Short
      Dim rtStr As String : lCount = MdbTable.Rows.Count
      ' A random row from 0 to lCount-1 is picked and its first column returned; a failed search
      ' returns Nothing.
      Randomize() : lRandom = CShort(Int(Rnd() * lCount)) : MdbRow = MdbTable.Rows(lRandom)
      rtStr = CStr(MdbRow(0)) : Return rtStr
    End If : Return Nothing
  End Function

  '获取词义分词结果...
  Public Function CyFc(ByVal cy As String, ByRef fcjg() As String) As Boolean

    ' In VB, comparing with Nothing treats it as an empty string, so both checks reject empty
    ' input.
    If cy = "" OrElse cy = Nothing Then Return False
    ' Full-width parentheses are made half-width so the removal below finds them.
    cy = Replace(cy, "（", "(") : cy = Replace(cy, "）", ")")
    '先进行词性清理...
    Dim therance As Integer = InStr(cy, "("), therance1 As Integer = InStr(cy, ")"), Str_s As String
    ' The first parenthesised span is removed, and then the next one, so two spans go. Replace
    ' removes every copy of that span text, so "(名)苹果(水果)；果实" becomes "苹果；果实".
    If (therance1 > therance) AndAlso therance > 0 Then Str_s = Mid(cy, therance, therance1 - therance + 1) : cy = Replace(cy, Str_s, "")
    therance = InStr(cy, "(") : therance1 = InStr(cy, ")")
    If (therance1 > therance) AndAlso therance > 0 Then Str_s = Mid(cy, therance, therance1 - therance + 1) : cy = Replace(cy, Str_s, "")

    '继续状态字符串...
    Dim strstatus() As String = {"n.", "v.", "vt.", "vi.", "a.", "adj.", "ad.", "/", "adv.", "interj.", "int.", "pron.", "&", "的"}
    ' The markers are removed as plain substrings wherever they occur, including inside other
    ' text.
    For i As Integer = 0 To UBound(strstatus)
      cy = Replace(cy, strstatus(i), "")
    Next i : Dim arrsz() As String = cy.Split(New Char() {"，"c, "；"c})
    ReDim fcjg(UBound(arrsz)) : For I1 As Integer = 0 To UBound(arrsz)
      fcjg(I1) = arrsz(I1)
    Next I1 : Return True
  End Function

End Module
