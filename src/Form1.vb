' Reads a unit configuration file produced by the SubRu helpers and shows one ListView1 row per
' unit, plus nested rows for the units listed in a referenced Config.n section. It also derives a
' WORD or BOOL data type for IO rows. Both the open menu and drag-and-drop resolve the project
' through SubRu.GetCof, GetRes and SetFile, record the names in SubRu.FText, Cfg and Res, and then
' call MainRu. Every other handler relies on the six-column layout MainRu builds, with the data
' type at sub-item index 5. The CSV menu copies IO rows into SubRu.RvData before opening Form2.
Option Explicit On
Imports System.IO
Public Class Form1
    ''' <summary>
    ''' Makes three passes over the lines from SubRu.ReadSet: the numbered unit list after [Config]
    ''' goes into UnitIO, each [Config.n] section goes into con(n), and then the list view is
    ''' filled. Any exception is caught and shown in a message box. This includes reading past the
    ''' last line when a marker is absent.
    ''' </summary>
    Public Sub MainRu(ByVal FileN As String)

        Try

            Dim con() As String

            Dim IO As Integer = 0
            Dim InWords As Integer = 0
            Dim UnitIO() As String
            Dim i As Integer = 0
            Dim s As String
            Dim co() As String

            Dim a As Integer = 0
            Dim Name As String = ""
            Dim Type As String = ""
            Dim InW As String = ""
            Dim OutW As String = ""

            Dim D() As String
            Dim Data() As String
            Dim ValC As Integer

            Dim dat() As String
            Dim dat0 As String
            Dim dat2 As String


            Dim ConIO As Integer

            co = SubRu.ReadSet(FileN)
            ReDim con(co.Length)

            '[Configuration]を読み出す
            Do
                ' There is no end-of-array check here, so a file without a [Config] line ends in
                ' the Catch block.
                If co(i) = "[Config]" Then
                    Exit Do
                End If
                i += 1
            Loop
            Do
                If InStr(co(i), "Unit") Then
                    s = co(i)
                    D = s.Split("=")

                    ' IO is the declared unit count. UnitIO is used from index 1 to IO, so slot 0
                    ' stays empty.
                    IO = Val(D(1))
                    ReDim UnitIO(IO)
                    'イニシャライズ
                    Exit Do
                End If
                i += 1
            Loop

            'OK
            a = 1
            Do
                s = co(i)
                D = s.Split("=")

                ' Keys are accepted only in sequence. With lines "1=..", "3=..", "2=..", the "3"
                ' line is skipped while a is 2, and units 3 onward are not found before the
                ' sections.
                If IsNumeric(D(0)) And Val(D(0)) = a Then
                    UnitIO(a) = D(1)
                    a += 1
                End If

                i += 1
                ' The loop stops right after unit IO is stored. The section search below continues
                ' from this line, so [Config.1] must come after the unit list.
                If a = IO + 1 Then Exit Do
            Loop


            'Configuration.nの読み出し
            '最初 [Configuration.1]から検索する
            '１～"n"まで検索する

            a = 1
            'aはconfiguration 番号
            Do
                ' Sections are matched only in ascending order because a grows by one per found or
                ' cut-short section. A "[Config.2]" placed before "[Config.1]" is never read. con
                ' has a slot for each line, so every section number that can be reached fits.
                If InStr(co(i), "[Config." & a.ToString & "]") Then
                    i += 1
                    ' A section header on the last line ends the search with no data for that
                    ' section.
                    If i = co.Length Then
                        Exit Do
                    End If
                    Do
                        'Loop2
                        'Configuration.n 配下へ
                        If InStr(co(i), "Unit") Then
                            s = co(i)
                            D = s.Split("=")
                            ' ValC is how many data lines this section must supply. Data gets
                            ' exactly that many slots, so c can never index past it.
                            ValC = Val(D(1))
                            'Unit数を取得
                            ReDim Data(ValC - 1)
                            'イニシャライズ
                            Exit Do
                        Else
                            ' This jumps to Loop1, which skips the i += 1 at the end of the outer
                            ' loop. The same header line is therefore tested again against the
                            ' next section number.
                            If InStr(co(i), "Config.") Then
                                'Configが出てきた場合は
                                'CALD_Slotがないとして
                                'aはconfiguration 番号
                                a += 1
                                GoTo Loop1
                            Else
                                i += 1
                                If i = co.Length Then
                                    GoTo LoopEnd
                                End If
                            End If
                        End If
                    Loop

                    Dim c As Integer = 0
                    '７、３、４＾３
                    Do   'From the Top of  "Unit="

                        s = co(i)
                        D = s.Split("=")

                        ' The "Unit=" line itself fails IsNumeric and is skipped, and a numbered
                        ' line with an empty value is not counted.
                        If IsNumeric(D(0)) And InStr(co(i), "=") <> 0 Then
                            'Dataは配列、配列のタイトル（IOなど）を来検知した場合は無視
                            If D(1) <> "" Then
                                ' The whole "key=value" line is stored. The LNK branch later
                                ' splits the key back out as the child row's number.
                                Data(c) = co(i)
                                'Data(c)にIOカード名を入れる
                                c += 1
                            End If
                        End If

                        ' Any line containing Config. ends the section with con(a) set to empty,
                        ' even a data line that has just been stored.
                        If InStr(co(i), "Config.") Then
                            con(a) = ""
                            'aはconfiguration 番号
                            a += 1
                            GoTo Loop1
                        ElseIf c = ValC Then
                            '数が等しい時は期待通り
                            con(a) = Join(Data, ",")
                            'カンマでつなぐ
                            'Configuration.nを配列に入れる
                            Exit Do
                        Else
                            i += 1
                            If i = co.Length Then
                                GoTo LoopEnd
                                'Configuration.nの中にConfig.がない場合を想定して
                            End If
                        End If
                        'conはConfig一覧
                        'Join関数で連結している
                        'Data（ContとIOカード情報）に中身を入れている
                    Loop
                    ' This runs after a complete section. The i += 1 below then moves past its
                    ' last data line.
                    a += 1
                End If

                i += 1
                If i = co.Length Then
                    Exit Do
                End If
Loop1:
            Loop
LoopEnd:

            ' Clear also removes the columns, so they are added again. The order fixes the
            ' sub-item indexes that the other handlers use.
            ListView1.Clear()
            With ListView1
                .View = View.Details
                .FullRowSelect = True
                .GridLines = True
                .Columns.Add("SXバス局番", 100, HorizontalAlignment.Left)
                .Columns.Add("カード名称", 100, HorizontalAlignment.Left)
                .Columns.Add("種類", 100, HorizontalAlignment.Left)
                .Columns.Add("入力ワード数", 100, HorizontalAlignment.Left)
                .Columns.Add("出力ワード数", 100, HorizontalAlignment.Left)
                .Columns.Add("データ種別", 100, HorizontalAlignment.Left)
            End With

            For a1 As Integer = 1 To UnitIO.Length - 1
                ' For example, "5@IO IW 8 OW 4" gives dat0 "5" and Name "IO IW 8 OW 4". The space
                ' split then gives the tokens IO, IW, 8, OW, 4.
                dat = UnitIO(a1).Split("@")
                dat0 = dat(0)
                Name = dat(1)
                dat = dat(1).Split(" ")
                'データをスペースで分ける、
                'IO 0 32 32 or LNK 0

                Type = ""
                InW = ""
                OutW = ""

                Select Case dat(0)
                    Case "LNK"

                        Type = ""
                        InW = ""
                        OutW = ""

                        ' A LNK unit gets its own row with blank word counts. It is followed by
                        ' one row per unit in the section it names.
                        With Me.ListView1.Items.Add(a1.ToString)
                            .SubItems.Add(dat0)
                            '局番
                            .SubItems.Add(Name)
                            'カード名称
                            .SubItems.Add(InW)
                            '入力ワード数 
                            .SubItems.Add(OutW)
                            '出力ワード数
                        End With
                        'ListView1はデフォルト関数、LNKのL１行に入れる
                        'aはucfの行番号      

                        ConIO = Val(Replace(dat(1), "Config.", ""))
                        'val="１"とすると1にして返す "a"=0　holizonしたら０になる　"3a"=3stで1になる
                        If con(ConIO) <> Nothing Then
                            ' For a String, <> Nothing is false for both Nothing and "". Sections
                            ' that were never read or were cut short therefore add no child rows.
                            ' ConIO comes from text such as "Config.2", which gives 2.
                            D = con(ConIO).Split(",")
                            '配列Dにカンマで分かれた情報を入れる
                            For i1 As Integer = 0 To D.Length - 1
                                ' Child rows are always labelled IO, whatever kind token the entry
                                ' carries.
                                Name = "IO"
                                '配列D()の情報を処理する
                                InW = ""
                                OutW = ""

                                ' Tracing "3=7@IO IW 8" gives dat2 "3", dat0 "7" and tokens IO,
                                ' IW, 8. The result is row "a1.3" with 8 input words.
                                dat = D(i1).Split("=")
                                ' = で分ける
                                dat2 = dat(0)
                                'unitの数字を取り出す
                                dat = dat(1).Split("@")
                                '@でカンマを分ける
                                dat0 = dat(0)
                                '局番を取り出す
                                dat = dat(1).Split(" ")
                                'スペースで分ける
                                InW = ""
                                OutW = ""
                                '0もしくは空白にする

                                If dat.Length = 3 Then
                                    'スペースだけで区切れる場合.長さ１
                                    'dat(3)=スペースの数
                                    'dat(1)="IW"でモジュラーの長さを取り出す
                                    If dat(1) = "IW" Then
                                        InW = dat(2)
                                        'dat(2)が該当の長さ
                                    ElseIf dat(1) = "OW" Then
                                        OutW = dat(2)
                                    End If
                                ElseIf dat.Length = 5 Then
                                    'dat[0]局番,1=Nameの場合、3がアナログの時はdat（4）－dat（1）がアナログモジュール長
                                    If dat(1) = "IW" Then
                                        InW = dat(2)
                                    ElseIf dat(1) = "OW" Then
                                        OutW = dat(2)
                                    End If
                                    If dat(3) = "IW" Then
                                        InW = dat(4)
                                    ElseIf dat(3) = "OW" Then
                                        OutW = dat(4)
                                    End If
                                Else
                                    ' Any token count other than 3 or 5 marks the row as
                                    ' unreadable but still adds it.
                                    Name = "？？？"
                                End If
                                With Me.ListView1.Items.Add(a1.ToString & "." & dat2.ToString)
                                    .SubItems.Add(dat0)
                                    .SubItems.Add(Name)
                                    .SubItems.Add(InW)
                                    .SubItems.Add(OutW)
                                End With
                            Next
                        End If
                        ' Continue For skips the common row add below, so each LNK unit appears
                        ' only once as a parent row.
                        Continue For

                    Case "IO"

                        Name = "IO"
                        'カード名称空白なので入れる

                        If dat.Length = 3 Then
                            ' Three tokens carry one direction; five tokens carry an input and an
                            ' output count in either order.
                            If dat(1) = "IW" Then
                                InW = dat(2)
                            ElseIf dat(1) = "OW" Then
                                OutW = dat(2)
                            End If
                            'アナログモジュールの場合
                        ElseIf dat.Length = 5 Then
                            If dat(1) = "IW" Then
                                InW = dat(2)
                            ElseIf dat(1) = "OW" Then
                                OutW = dat(2)
                            End If
                            If dat(3) = "IW" Then
                                InW = dat(4)
                            ElseIf dat(3) = "OW" Then
                                OutW = dat(4)
                            End If
                        Else
                            Name = "？？？"
                        End If

                    ' A Not unit is shown as unused with blank word counts.
                    Case "Not"
                        Name = "未使用"

                    Case Else
                        Name = "？？？"
                End Select

                ' Each unit that is not LNK produces exactly one row keyed by its unit number.
                With Me.ListView1.Items.Add(a1.ToString)
                    'a1はucfの行番号
                    .SubItems.Add(dat0)
                    '局番
                    .SubItems.Add(Name)
                    '変換A
                    .SubItems.Add(InW)
                    '入力ワード数 
                    .SubItems.Add(OutW)
                    '出力ワード数　
                End With

            Next

            ' This second pass appends sub-item 5 to every row, so each row built here has six
            ' sub-items.
            With Me.ListView1
                For a1 As Integer = 0 To .Items.Count - 1
                    With .Items(a1)
                        'For loop from top to number of row

                        Dim Cate As String = .SubItems(1).Text
                        Dim Typ As String = .SubItems(2).Text
                        InWords = Val(.SubItems(3).Text)
                        Dim OutWords As Integer = Val(.SubItems(4).Text)
                        Dim Tyw As String


                        ' The wide conversion lets a half-width katakana card name match the
                        ' full-width analog text.
                        Cate = StrConv(Cate, VbStrConv.Wide)

                        If InStr(Cate, "アナログ") Then
                            Tyw = "WORD"
                        Else
                            ' Blank counts read as 0. InW "8" with OutW "" gives 0 < 4, so the row
                            ' is BOOL. Only rows with at least 4 words in both directions become
                            ' WORD.
                            If InWords < 4 Or OutWords < 4 Then
                                Tyw = "BOOL"
                            Else
                                Tyw = "WORD"
                            End If
                        End If

                        ' Rows that are not IO get an empty data type so the column count stays
                        ' uniform.
                        If Typ = "IO" Then
                            .SubItems.Add(Tyw)
                        Else
                            .SubItems.Add("")
                        End If
                    End With
                Next
            End With

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' On cancel or a missing file it exits before touching the status bar. Otherwise the labels
    ''' are refreshed even when the path from SetFile does not exist.
    ''' </summary>
    Private Sub 読み出しToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 読み出しToolStripMenuItem.Click

        Dim Dirs() As String

        With OpenFileDialog1
            .Title = "Micrex-Sx プロジェクトの指定"
            .DefaultExt = "mwt"
            .InitialDirectory = SubRu.Rvf
            .Filter = "Sxプロジェクト|*.mwt"
            .FileName = ""
            If .ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

            If File.Exists(.FileName) = False Then Exit Sub
            Dim FileN As String = .FileName
            SubRu.FText = Path.GetFileNameWithoutExtension(FileN)
            ' Only the first entry returned by GetCof and GetRes is used, and it is reduced to a
            ' file name for display.
            Dirs = SubRu.GetCof(FileN)
            SubRu.Cfg = Path.GetFileName(Dirs(0))
            Dirs = SubRu.GetRes(Dirs(0))
            SubRu.Res = Path.GetFileName(Dirs(0))

            FileN = SubRu.SetFile(FileN)
            If File.Exists(FileN) Then
                MainRu(FileN)
            End If

        End With

        Me.ToolStripStatusLabel1.Text = "Project:" & SubRu.FText
        Me.ToolStripStatusLabel2.Text = "Config:" & SubRu.Cfg
        Me.ToolStripStatusLabel3.Text = "Res:" & SubRu.Res

    End Sub

    ''' <summary>
    ''' This overrides the derived data type on every selected row. It depends on each row having
    ''' sub-item 5.
    ''' </summary>
    Private Sub WORDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WORDToolStripMenuItem.Click
        With ListView1
            If .SelectedItems.Count = 0 Then Exit Sub
            For I As Integer = 0 To .SelectedItems.Count - 1
                .SelectedItems(I).SubItems(5).Text = "WORD"
            Next
        End With
    End Sub

    Private Sub BOOLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOOLToolStripMenuItem.Click
        With ListView1
            If .SelectedItems.Count = 0 Then Exit Sub
            For I As Integer = 0 To .SelectedItems.Count - 1
                .SelectedItems(I).SubItems(5).Text = "BOOL"
            Next
        End With
    End Sub

    ''' <summary>
    ''' This sets the same column to the bit-inverted BOOL label.
    ''' </summary>
    Private Sub BOOLビット反転ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOOLビット反転ToolStripMenuItem.Click
        With ListView1
            If .SelectedItems.Count = 0 Then Exit Sub
            For I As Integer = 0 To .SelectedItems.Count - 1
                .SelectedItems(I).SubItems(5).Text = "BOOL(ビット反転）"
            Next
        End With
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim str As String = ""

        ' When GetRis returns False the app shows the expiry message and exits. When str is
        ' non-empty afterwards, it is appended to the caption.
        If SubRu.GetRis(str) = False Then
            MsgBox("使用期限を経過しましたので起動することができません。")
            Application.Exit()
        End If

        Me.Text = "Sx-BitAria " & SubRu.Version
        If str <> "" Then
            Me.Text = Me.Text & " ・・・ " & str
        End If


    End Sub

    ''' <summary>
    ''' This keeps the list view filling the form, minus fixed margins for the borders and menu.
    ''' </summary>
    Private Sub Form1_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged

        With ListView1
            .Width = Me.Width - 30
            .Height = Me.Height - 80
        End With
    End Sub

    ''' <summary>
    ''' Copies the six columns of each IO row, comma-joined, into SubRu.RvData, then shows Form2
    ''' only when at least one row was copied.
    ''' </summary>
    Private Sub CSV保存ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSV保存ToolStripMenuItem.Click

        Dim i As Integer
        Dim i2 As Integer
        Dim ss1(5) As String
        Dim i1 As Integer = 0
        Dim fm As New Form2

        With ListView1
            ReDim SubRu.RvData(.Items.Count)
            For i = 0 To .Items.Count - 1
                With .Items(i)
                    For i2 = 0 To 5
                        ss1(i2) = .SubItems(i2).Text
                    Next
                End With
                ' Only rows whose type column is exactly IO are exported. LNK and RIO_Master rows
                ' are left out.
                If ss1(2) = "IO" Then
                    SubRu.RvData(i1) = Join(ss1, ",")
                    i1 += 1
                End If

            Next
            ' With no IO rows i1 is 0, so the array becomes RvData(-1) with length 0 and the
            ' dialog is not shown.
            ReDim Preserve SubRu.RvData(i1 - 1)
        End With

        If SubRu.RvData.Length = 0 Then
            Exit Sub
        Else
            fm.ShowDialog()

        End If

    End Sub

    Private Sub ListView1_DragDrop(ByVal sender As Object, _
           ByVal e As System.Windows.Forms.DragEventArgs) _
           Handles ListView1.DragDrop
        ' Only the first dropped file is used, with no extension check, and it follows the same
        ' path as the open menu.
        Dim FileN As String = e.Data.GetData(DataFormats.FileDrop)(0)
        Dim Dirs() As String

        If File.Exists(FileN) = False Then Exit Sub

        SubRu.FText = Path.GetFileNameWithoutExtension(FileN)
        Dirs = SubRu.GetCof(FileN)
        SubRu.Cfg = Path.GetFileName(Dirs(0))
        Dirs = SubRu.GetRes(Dirs(0))
        SubRu.Res = Path.GetFileName(Dirs(0))

        FileN = SubRu.SetFile(FileN)
        If File.Exists(FileN) Then
            MainRu(FileN)
        End If

        Me.ToolStripStatusLabel1.Text = "Project:" & SubRu.FText
        Me.ToolStripStatusLabel2.Text = "Config:" & SubRu.Cfg
        Me.ToolStripStatusLabel3.Text = "Res:" & SubRu.Res
    End Sub

    Private Sub ListView1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter
        If (e.Data.GetDataPresent(DataFormats.FileDrop) = True) Then
            ' Without the Copy effect the list view would not accept the drop.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub


    ''' <summary>
    ''' Expands the first selected row into one-bit rows: it relabels that row RIO_Master and
    ''' inserts one BOOL IO row per input word, then one per output word.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        With ListView1
            If .SelectedItems.Count = 0 Then Exit Sub

            Dim str1 As String
            Dim str2 As String
            Dim cnt As Integer = 0
            Dim i As Integer
            Dim Index As Integer
            Dim InWords As Integer
            Dim OutWords As Integer

            With .SelectedItems(0)
                str1 = .SubItems(0).Text
                str2 = .SubItems(1).Text
                InWords = Val(.SubItems(3).Text)
                OutWords = Val(.SubItems(4).Text)
                ' New rows go directly under the selected row, in order, because Index moves
                ' forward after each insert.
                Index = .Index + 1
                .SubItems(2).Text = "RIO_Master"
                .SubItems(5).Text = ""
            End With

            If InWords <> 0 Then
                For i = 1 To InWords
                    ' The counter runs across both loops. InW 2 with OutW 1 on row "3" gives 3.0
                    ' and 3.1 as inputs and 3.2 as an output.
                    With .Items.Insert(Index, str1 & "." & cnt.ToString)
                        With .SubItems
                            .Add(str2)
                            .Add("IO")
                            .Add("1")
                            .Add("")
                            .Add("BOOL")
                        End With
                    End With
                    cnt += 1
                    Index += 1
                Next
            End If
            If OutWords <> 0 Then
                For i = 1 To OutWords
                    With .Items.Insert(Index, str1 & "." & cnt.ToString)
                        With .SubItems
                            .Add(str2)
                            .Add("IO")
                            .Add("")
                            .Add("1")
                            .Add("BOOL")
                        End With
                    End With
                    cnt += 1
                    Index += 1
                Next
            End If

        End With

    End Sub


End Class
