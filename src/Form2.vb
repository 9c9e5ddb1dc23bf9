' Shows the rows held in RvData as a table of global variable declarations and saves that table as
' a CSV file. On load, each comma-separated row becomes one BOOL row per bit or one WORD row per
' word. Input rows come first, then output rows. Names and addresses are built with TH and TK from
' SubRu. The save handler reads back whatever the ListView holds, so the column order set at load
' is the order written to the file. RvData must be filled before the form loads.
Imports System.IO
Public Class Form2
    ''' <summary>
    ''' Column headers, split on commas. The two empty entries become blank columns, giving twelve
    ''' columns to match the item text plus eleven subitems added for each row below.
    ''' </summary>
    Private TTH As String = "コンフィグレーション,リソース,,,POU名,変数グループ名,変数ブロック,変数名,アドレス,データ形,初期値,コメント"
    ''' <summary>
    ''' Rebuilds the ListView from scratch. Each row added carries Cfg as its item text and Res as
    ''' its first subitem, so rows fill the twelve columns in TTH order.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ColumnN() As String = TTH.Split(",")
        Dim I As Integer, Data() As String

        Dim No As Integer, VName As String, VAddress As String, CM As String
        Dim DataN() As String

        With ListView1
            .Clear()
            .View = View.Details
            .FullRowSelect = True
            .GridLines = True

            With .Columns
                For I = 0 To ColumnN.Length - 1
                    .Add(ColumnN(I), 100, HorizontalAlignment.Left)
                Next
            End With
            With .Items
                For I = 0 To RvData.Length - 1
                    ' Fields used: 0 is the dotted address, 3 the input word count, 4 the output
                    ' word count and 5 the data type. A line with fewer than four fields, such as
                    ' an empty line, raises an index error here.
                    Data = RvData(I).Split(","c)

                    ' Val returns 0 for blank or non-numeric text, and 0 converts to False. So
                    ' only rows with a nonzero input count produce input variables.
                    If Val(Data(3)) Then
                        ' The first address part goes through TH as two hex digits and the others
                        ' through TK as two decimal digits. Both take Integers, so a non-numeric
                        ' part fails on conversion.
                        DataN = Data(0).Split("."c)
                        ' Both BOOL types are expanded bit by bit. Any other type becomes one WORD
                        ' row per word.
                        If Data(5) = "BOOL" Or Data(5) = "BOOL(ビット反転）" Then           'Bit入力
                            ' For Data(0) = "1.2" this gives XB01_02 and %IX1.2.
                            VName = "XB" & TH(DataN(0))
                            VAddress = "%IX" & Data(0)
                            Select Case DataN.Length
                                Case 2                      'ユニット名のみor子要素のみ指定の場合
                                    VName &= "_" & TK(DataN(1))
                                Case 3                      '子要素(複数)指定の場合（最終変数名が指定されてる）
                                    VName &= "_" & TK(DataN(1)) & "_" & TK(DataN(2))
                            End Select
                            ' No counts input words from 1. No - 1 is the zero-based word index
                            ' used in both the name and the address.
                            For No = 1 To CInt(Val(Data(3)))
                                ' Sixteen bits per word. Hex(IN2) adds a single digit from 0 to F
                                ' to the name.
                                For IN2 = 0 To 15
                                    With .Add(Cfg)
                                        With .SubItems
                                            .Add(Res)
                                            .Add("")
                                            .Add("")
                                            .Add("")
                                            .Add("Global_Variables")
                                            .Add("VAR_GLOBAL")
                                            ' With three address parts the name already ends in
                                            ' the last element, so no word index is added to the
                                            ' name or the address. Otherwise word index No - 1 is
                                            ' appended to both.
                                            If DataN.Length = 3 Then
                                                .Add(VName & "_" & Hex(IN2))                '変数名
                                                CM = ""                             'コメント
                                            Else
                                                .Add(VName & "_" & TK(No - 1) & "_" & Hex(IN2))                '変数名
                                                CM = "." & CStr(No - 1)
                                            End If
                                            If Data(5) = "BOOL" Then
                                                .Add(VAddress & CM & "." & IN2.ToString)  'アドレス
                                            Else
                                                .Add(VAddress & CM & "." & (15 - IN2))  'アドレス
                                            End If
                                            .Add("BOOL")                        'データ型
                                            .Add("")                            '初期値
                                            .Add("")                            'コメント
                                        End With
                                    End With
                                Next
                            Next
                        Else
                            ' Word input is one WORD row per word, with prefix XW and a %IW
                            ' address. A three-part address uses VName alone.
                            VName = "XW" & TH(DataN(0))
                            VAddress = "%IW" & Data(0)
                            Select Case DataN.Length
                                Case 2                      'ユニット名のみor子要素のみ指定の場合
                                    VName &= "_" & TK(DataN(1))
                                Case 3                      '子要素(複数)指定の場合（最終変数名が指定されてる）
                                    VName &= "_" & TK(DataN(1)) & "_" & TK(DataN(2))
                            End Select
                            ' For Data(0) = "1.2" and an input count of 2, this yields XW01_02_00
                            ' at %IW1.2.0 and XW01_02_01 at %IW1.2.1.
                            For No = 1 To CInt(Val(Data(3)))
                                With .Add(Cfg)
                                    With .SubItems
                                        .Add(Res)
                                        .Add("")
                                        .Add("")
                                        .Add("")
                                        .Add("Global_Variables")
                                        .Add("VAR_GLOBAL")
                                        If DataN.Length = 3 Then
                                            .Add(VName)                     '変数名
                                            CM = ""                             'コメント
                                        Else
                                            .Add(VName & "_" & TK(No - 1))  '変数名
                                            CM = "." & CStr(No - 1)
                                        End If
                                        .Add(VAddress & CM)                         'アドレス
                                        .Add("WORD")                        'データ型
                                        .Add("")                            '初期値
                                        .Add("")                            'コメント
                                    End With
                                End With
                            Next
                        End If
                    End If


                    ' Output rows follow the same naming and addressing rules as input rows, with
                    ' YB/YW prefixes and %QX/%QW addresses.
                    If Val(Data(4)) Then
                        DataN = Data(0).Split("."c)
                        If Data(5) = "BOOL" Or Data(5) = "BOOL(ビット反転）" Then           'Bit出力
                            VName = "YB" & TH(DataN(0))
                            VAddress = "%QX" & Data(0)
                            Select Case DataN.Length
                                Case 2                      'ユニット名のみor子要素のみ指定の場合
                                    VName &= "_" & TK(DataN(1))
                                Case 3                      '子要素(複数)指定の場合（最終変数名が指定されてる）
                                    VName &= "_" & TK(DataN(1)) & "_" & TK(DataN(2))
                            End Select
                            For No = CInt(Val(Data(3)) + 1) To CInt(Val(Data(4)) + Val(Data(3)))
                                For IN2 = 0 To 15
                                    With .Add(Cfg)
                                        With .SubItems
                                            .Add(Res)
                                            .Add("")
                                            .Add("")
                                            .Add("")
                                            .Add("Global_Variables")
                                            .Add("VAR_GLOBAL")
                                            If DataN.Length = 3 Then
                                                .Add(VName & "_" & Hex(IN2))                '変数名
                                                CM = ""                             'コメント
                                            Else
                                                .Add(VName & "_" & TK(No - 1) & "_" & Hex(IN2))                '変数名
                                                CM = "." & CStr(No - 1)
                                            End If
                                            If Data(5) = "BOOL" Then
                                                .Add(VAddress & CM & "." & IN2.ToString)  'アドレス
                                            Else
                                                .Add(VAddress & CM & "." & (15 - IN2))  'アドレス
                                            End If
                                            .Add("BOOL")                        'データ型
                                            .Add("")                            '初期値
                                            .Add("")                            'コメント
                                        End With
                                    End With
                                Next
                            Next
                        Else
                            VName = "YW" & TH(DataN(0))
                            VAddress = "%QW" & Data(0)
                            Select Case DataN.Length
                                Case 2                      'ユニット名のみor子要素のみ指定の場合
                                    VName &= "_" & TK(DataN(1))
                                Case 3                      '子要素(複数)指定の場合（最終変数名が指定されてる）
                                    VName &= "_" & TK(DataN(1)) & "_" & TK(DataN(2))
                            End Select
                            ' Same numbering as bit outputs: with 2 inputs and 1 output for "1.2",
                            ' the single row is YW01_02_02 at %QW1.2.2.
                            For No = CInt(Val(Data(3)) + 1) To CInt(Val(Data(4)) + Val(Data(3)))
                                With .Add(Cfg)
                                    With .SubItems
                                        .Add(Res)
                                        .Add("")
                                        .Add("")
                                        .Add("")
                                        .Add("Global_Variables")
                                        .Add("VAR_GLOBAL")
                                        If DataN.Length = 3 Then
                                            .Add(VName)                     '変数名
                                            CM = ""                             'コメント
                                        Else
                                            .Add(VName & "_" & TK(No - 1))  '変数名
                                            CM = "." & CStr(No - 1)
                                        End If
                                        .Add(VAddress & CM)                         'アドレス
                                        .Add("WORD")                        'データ型
                                        .Add("")                            '初期値
                                        .Add("")                            'コメント
                                    End With
                                End With
                            Next
                        End If
                    End If
                Next
            End With
        End With
    End Sub

    ''' <summary>
    ''' Keeps the list 30 pixels narrower and 80 pixels shorter than the form, so it follows
    ''' resizing.
    ''' </summary>
    Private Sub Form2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        With ListView1
            .Width = Me.Width - 30
            .Height = Me.Height - 80
        End With
    End Sub

    ''' <summary>
    ''' Writes the ListView contents as comma-joined lines under one header line.
    ''' </summary>
    Private Sub CSVで保存ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles save.Click
        With SaveFileDialog1
            .AddExtension = True
            .DefaultExt = "*.CSV"
            ' Proposes FText inside the Rvf folder, with its extension replaced by csv.
            .FileName = Path.ChangeExtension(Path.Combine(Rvf, FText), "csv")
            .Title = "CSVとして保存"
            .Filter = "CSVファイル|**.CSV"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim FN As String = .FileName
                Dim FBN As String
                With ListView1
                    ' VB array sizes give upper bounds, so ItemN has Count + 1 slots: slot 0 for
                    ' the header and slot IN1 + 1 for row IN1.
                    Dim ItemN(.Items.Count) As String
                    Dim ColumnI(.Columns.Count - 1) As String
                    Dim IN1 As Integer, IN2 As Integer
                    ' Length - 2 equals Count - 1, the last row index, so every row is copied
                    ' once.
                    For IN1 = 0 To ItemN.Length - 2
                        With .Items(IN1)
                            For IN2 = 0 To ColumnI.Length - 1
                                ' SubItems(0) is the item's own text, so column 0 holds Cfg and
                                ' the rest follow in column order. ColumnI is reused for each row
                                ' and joined before being overwritten.
                                ColumnI(IN2) = .SubItems(IN2).Text
                            Next
                            ItemN(IN1 + 1) = Join(ColumnI, ",")
                        End With
                    Next

                    ' The header repeats the TTH column names, enclosed in (* and *).
                    ItemN(0) = "(*コンフィグレーション,リソース,,,POU名,変数グループ名,変数ブロック,変数名,アドレス,データ形,初期値,コメント*)"
                    ' Lines are joined with CRLF, with no line break after the last row.
                    FBN = Join(ItemN, vbCrLf)
                End With
                ' False overwrites any existing file, and the text is encoded with DfEnc
                ' (Shift-JIS).
                Dim SW As New StreamWriter(FN, False, DfEnc)
                SW.Write(FBN)
                SW.Close()
            End If
        End With
    End Sub
End Class
