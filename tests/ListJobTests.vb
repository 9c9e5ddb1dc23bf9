Imports System.IO
Imports System.Text
Imports SX_BitAria
Imports Xunit

''' <summary>
''' Rows read as number|name|kind|input words|output words|data type, so sub-item 5 is the data
''' type.
''' </summary>
Public Class ListJobTests
    Inherits FormTest

    <Fact>
    Sub DataTypeIsSetOnEverySelectedRow()
        Dim F = Drop(MakeProject(Sample))
        Dim L = F.ListView1
        L.Items(0).Selected = True
        L.Items(3).Selected = True
        For Each Item In {(F.WORDToolStripMenuItem, "WORD"), (F.BOOLToolStripMenuItem, "BOOL"),
                          (F.BOOLビット反転ToolStripMenuItem, "BOOL(ビット反転）")}
            Item.Item1.PerformClick()
            Assert.Equal({Item.Item2, Item.Item2}, {L.Items(0).SubItems(5).Text, L.Items(3).SubItems(5).Text})
        Next
        ' Row 1, the analog card, is not selected and keeps its default WORD.
        Assert.Equal("WORD", L.Items(1).SubItems(5).Text)

        ' With nothing selected, a type click changes no row, so row 0 keeps the last type set.
        L.SelectedItems.Clear()
        F.WORDToolStripMenuItem.PerformClick()
        Assert.Equal("BOOL(ビット反転）", L.Items(0).SubItems(5).Text)
    End Sub

    <Fact>
    Sub SplitPutsOneBoolRowPerWordUnderTheStation()
        Dim F = Drop(MakeProject(Sample))
        F.ListView1.Items(0).Selected = True
        ' Splitting the CPU row, with 2 input words and 1 output word, relabels it RIO_Master with
        ' no data type and puts rows 1.0, 1.1 and 1.2 below it, each holding one word as BOOL,
        ' ahead of the analog row.
        F.ToolStripMenuItem1.PerformClick()
        Assert.Equal({"1|CPU|RIO_Master|2|1|", "1.0|CPU|IO|1||BOOL", "1.1|CPU|IO|1||BOOL", "1.2|CPU|IO||1|BOOL",
                      "2|ｱﾅﾛｸﾞ入力|IO|4||WORD"}, Rows(F.ListView1).Take(5))
    End Sub

    <Fact>
    Sub PreviewListsTheVariablesOfTheIoRows()
        Dim F = Drop(MakeProject(Sample))
        F.ListView1.Items(0).Selected = True
        F.BOOLビット反転ToolStripMenuItem.PerformClick()
        F.ListView1.SelectedItems.Clear()
        F.ListView1.Items(4).Selected = True
        F.WORDToolStripMenuItem.PerformClick()
        Dim Vars As String() = Nothing
        ' The preview opens modally inside the click, so the timer's answer reads its list and
        ' closes it to let the click return.
        WhileModal(Sub() F.CSV保存ToolStripMenuItem.PerformClick(),
                   Sub(P)
                       Vars = Rows(DirectCast(P, Form2).ListView1)
                       P.Close()
                   End Sub)

        ' CPU: 2 inverted input words and 1 output word of 16 bits, the analog card: 4 words,
        ' 3.1: 1 input word of 16 bits, 3.2: 2 output words; the LNK and unused rows give none.
        Assert.Equal(70, Vars.Length)
        Dim Head = "CONF1|RES1||||Global_Variables|VAR_GLOBAL|"
        ' Row 0's inversion shows in the names: bit name 0 of word 1.0 sits at address bit 15 and
        ' name F of word 1.1 at bit 0, while the uninverted 3.1 row keeps name F at bit 15.
        Assert.Equal(Head & "XB01_00_0|%IX1.0.15|BOOL||", Vars(0))
        Assert.Equal(Head & "XB01_01_F|%IX1.1.0|BOOL||", Vars(31))
        Assert.Equal(Head & "YB01_02_0|%QX1.2.15|BOOL||", Vars(32))
        Assert.Equal(Head & "XW02_03|%IW2.3|WORD||", Vars(51))
        Assert.Equal(Head & "XB03_01_00_F|%IX3.1.0.15|BOOL||", Vars(67))
        Assert.Equal(Head & "YW03_02_01|%QW3.2.1|WORD||", Vars(69))

        ' A list with no IO row opens no preview.
        Dim Opened = False
        Dim Empty = ShowMain()
        WhileModal(Sub() Empty.CSV保存ToolStripMenuItem.PerformClick(),
                   Sub(P)
                       Opened = True
                       P.Close()
                   End Sub)
        Assert.False(Opened)
    End Sub

    <Fact>
    Sub SaveWritesThePreviewAsShiftJisCsv()
        Dim F = Drop(MakeProject(Sample))
        Dim Csv = Path.Combine(Dir, "out.csv")
        Dim Vars As String() = Nothing
        WhileModal(Sub() F.CSV保存ToolStripMenuItem.PerformClick(),
                   Sub(W)
                       If TypeOf W Is Form2 Then
                           Dim P = DirectCast(W, Form2)
                           Vars = Rows(P.ListView1)
                           ' The save dialog opens in this click, so it is handed on to let the
                           ' timer tick again and answer it.
                           P.BeginInvoke(Sub()
                                             P.save.PerformClick()
                                             P.Close()
                                         End Sub)
                       Else
                           Accept(W, Csv)
                       End If
                   End Sub)

        Dim Expected = "(*コンフィグレーション,リソース,,,POU名,変数グループ名,変数ブロック,変数名,アドレス,データ形,初期値,コメント*)" &
            vbCrLf & String.Join(vbCrLf, Vars.Select(Function(V) V.Replace("|", ",")))
        ' With no type set, the CPU, 3.1 and 3.2 rows stay BOOL: 48 + 16 + 32 bits plus the 4
        ' analog words give 100.
        Assert.Equal(100, Vars.Length)
        ' The file holds the header and the rows in code page 932, with no line break after the
        ' last row.
        Assert.Equal(Encoding.GetEncoding(932).GetBytes(Expected), File.ReadAllBytes(Csv))
    End Sub

    <Fact>
    Sub TwoDigitHexAndDecimalKeepTheLastTwoDigits()
        ' 300 is 12C in hex, so only 2C is kept; 123 likewise keeps 23.
        Assert.Equal({"0A", "2C", "05", "23"}, {SubRu.TH(10), SubRu.TH(300), SubRu.TK(5), SubRu.TK(123)})
    End Sub
End Class
