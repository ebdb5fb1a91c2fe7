Imports System.IO
Imports telvivik

''' <summary>
''' 由本目录的明文数据生成程序读取的数据文件：MakeData 数据目录 运行目录。
''' 词库是 SQLite 文件（经程序的 Jet 替身读写），词目 CM 用 DcJmJmZf(…, 1, MyMm) 加密，
''' 每个 .db 是 JmjmFile(…, MyMm, "in") 的结果；图片列表 imgb.rar 是加密的 zip；
''' 另用程序的 imgToXml 为几个词目生成媒体配置 image\ID.tif。
''' </summary>
Module MakeData

    Private src As String

    Sub Main(ByVal args() As String)
        ' args(0) is the plain-data directory and args(1) the output directory; DirPath is the
        ' program's shared base path, and every output path below is built on it.
        src = args(0) & "\"
        DirPath = args(1) & "\"
        For Each d As String In {"data", "pic", "image", "tempImg"}
            Directory.CreateDirectory(DirPath & d)
        Next
        '汉字词典：GB2312 文本，也是 DcJmJmZf 的字表
        Dim dz As String = File.ReadAllText(src & "ckdz.txt").Trim()
        File.WriteAllText(DirPath & "data\ckdz.db", dz, Text.Encoding.GetEncoding("gb2312"))
        ' This must run before the hzck loop, whose DcJmJmZf calls depend on it; each element is
        ' one char of the trimmed text.
        arrDzlb = dz.Select(Function(c) c.ToString()).ToArray()

        ' Each row needs at least seven tab-separated columns (0 word, 1 pinyin, 5 JB, 6 CY); row
        ' index i becomes ID i + 1 in both hzck and hfck, so the two tables share IDs.
        Dim words As List(Of String()) = ReadTsv("words.tsv")
        Dim cn As OleDbConnection = Create("hzck")
        Exec(cn, "create table hzck (ID integer primary key, YM text, CM text, CX text, JG text, ZF text, JB integer)")
        Exec(cn, "create table cxjg (ID integer, YM text, CM text, CX text, JG text, ZF text, JB integer)")
        For i As Integer = 0 To words.Count - 1
            Dim w() As String = words(i)
            ' YM is the pinyin initials, e.g. "yī mǎ dāng xiān" gives "ymdx"; Val turns an empty
            ' or non-numeric JB into 0.
            Exec(cn, "insert into hzck (ID,YM,CM,CX,JG,ZF,JB) values (?,?,?,?,?,?,?)", i + 1, Initials(w(1)), DcJmJmZf(w(0), 1, MyMm), w(2), w(3), w(4), Val(w(5)))
        Next
        ' Each database must be sealed, committing Create's transaction, before cn is reused for
        ' the next.
        Seal(cn, "hzck")
        cn = Create("hfck")
        Exec(cn, "create table hfck (ID integer primary key, PY text, CY text)")
        For i As Integer = 0 To words.Count - 1
            Exec(cn, "insert into hfck (ID,PY,CY) values (?,?,?)", i + 1, words(i)(1), words(i)(6))
        Next
        Seal(cn, "hfck")
        cn = Create("yyck")
        Exec(cn, "create table yyck (CM text, FJ text, CY text)")
        For Each w() As String In ReadTsv("yyck.tsv")
            Exec(cn, "insert into yyck (CM,FJ,CY) values (?,?,?)", w(0), w(1), w(2))
        Next
        Seal(cn, "yyck")
        cn = Create("hyzj")
        Exec(cn, "create table hyzj (ZJ text)")
        For Each line As String In File.ReadAllLines(src & "hyzj.txt")
            If line <> "" Then Exec(cn, "insert into hyzj (ZJ) values (?)", line)
        Next
        Seal(cn, "hyzj")

        '图片列表：imgb.txt 压缩后加密为 imgb.rar
        File.WriteAllText(DirPath & "data\imgb.txt", File.ReadAllText(src & "imgb.txt"), Text.Encoding.GetEncoding("gb2312"))
        ' The zip holds one entry named imgb.txt; the encrypted result is picked up as imgbmi.zip
        ' and moved over any old imgb.rar.
        ClsZip.ZipFile(DirPath & "data\imgb.txt", DirPath & "data\imgb.zip")
        JmjmFile(DirPath & "data\imgb.zip", MyMm, "in")
        Replace(DirPath & "data\imgbmi.zip", DirPath & "data\imgb.rar")
        File.Delete(DirPath & "data\imgb.txt")
        File.Delete(DirPath & "data\imgb.zip")

        For Each f As String In {"config.xml", "img_url.xml", "tree.xml"}
            File.Copy(src & f, DirPath & "data\" & f, True)
        Next
        For Each f As String In Directory.GetFiles(src & "pic")
            File.Copy(f, DirPath & "pic\" & Path.GetFileName(f), True)
        Next

        '词句竞猜用的媒体配置
        For Each cm As String In {"一马当先", "春暖花开", "守株待兔", "画蛇添足", "高兴"}
            ' FindIndex gives -1 for a word missing from words.tsv, and words(-1) then throws, so
            ' all five words must be in that file.
            Dim i As Integer = words.FindIndex(Function(w) w(0) = cm)
            ' imgToXml reads the shared word and scene settings, so everything on these lines must
            ' be set before the call.
            word.ID = i + 1 : word.cm = cm : word.py = words(i)(1) : word.cy = words(i)(6) : word.userName = ""
            backImgBdPath = DirPath & "tempImg\" & word.ID & ".png"
            telvivik.My.Resources.csfg.Save(backImgBdPath, Drawing.Imaging.ImageFormat.Png)
            foreImgBdPath = Nothing : Bjdhzs = 1 : backMoveWay = "原地不动" : foreMoveWay = "原地不动"
            ' partName is "flower" for a word containing 花, here 春暖花开, and "粒子" for the others.
            fx = 300 : fy = 200 : fw = 100 : fh = 70 : partName = If(cm.Contains("花"), "flower", "粒子")
            musicFile = If(cm = "高兴", "http://www.sample-host.example/telvivik/music_sx/儿歌-01.mp3", "")
            imgToXml()
            File.Delete(backImgBdPath)
        Next
        End
    End Sub

    Private Function ReadTsv(ByVal name As String) As List(Of String())
        ' Skip(1) drops the header row; blank lines go, and the rest are split on tabs without
        ' trimming.
        Return File.ReadAllLines(src & name).Skip(1).Where(Function(l) l <> "").Select(Function(l) l.Split(ControlChars.Tab)).ToList()
    End Function

    '音码：各音节的首字母，带声调的 a、e、o 还原为字母
    Private Function Initials(ByVal py As String) As String
        Dim ym As String = ""
        ' Full-width commas count as separators and repeated spaces give no empty syllables; "ān
        ' jū lè yè" gives "ajly".
        For Each syl As String In py.Replace("，", " ").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim c As String = Mid(syl, 1, 1)
            If InStr("āáǎà", c) > 0 Then c = "a"
            If InStr("ēéěè", c) > 0 Then c = "e"
            If InStr("ōóǒò", c) > 0 Then c = "o"
            ym &= c
        Next
        Return ym
    End Function

    Private Function Create(ByVal name As String) As OleDbConnection
        Dim f As String = DirPath & "data\" & name & ".mdb"
        If File.Exists(f) Then File.Delete(f)
        Dim cn As New OleDbConnection("Data Source = " & f)
        cn.Open()
        Exec(cn, "begin")
        Return cn
    End Function

    Private Sub Exec(ByVal cn As OleDbConnection, ByVal sql As String, ByVal ParamArray values() As Object)
        Dim cmd As New OleDbCommand(sql, cn)
        For Each v As Object In values
            ' Parameters are unnamed and bound by position, so values must follow the order of the
            ' ? marks in sql.
            cmd.Parameters.AddWithValue("", v)
        Next
        cmd.ExecuteNonQuery()
    End Sub

    '加密为程序读取的 .db
    Private Sub Seal(ByVal cn As OleDbConnection, ByVal name As String)
        ' Commit and Close come before encryption so the file is complete and not held open; only
        ' the encrypted name.db is kept.
        Exec(cn, "commit")
        cn.Close()
        Dim f As String = DirPath & "data\" & name & ".mdb"
        JmjmFile(f, MyMm, "in")
        File.Delete(f)
        Replace(DirPath & "data\" & name & "mi.mdb", DirPath & "data\" & name & ".db")
    End Sub

    Private Sub Replace(ByVal fromFile As String, ByVal toFile As String)
        ' File.Move fails when the target exists, so an old target is deleted first.
        If File.Exists(toFile) Then File.Delete(toFile)
        File.Move(fromFile, toFile)
    End Sub

End Module
