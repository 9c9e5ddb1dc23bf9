Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports SX_BitAria
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests: keeps the trial's registry key as the test found it, gives the test a
''' temporary folder for its project, and closes the forms it left open.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected Const TrialKey As String = "Software\callabex\SXB"
    Protected Shared ReadOnly Sample As String() = {"[Config]", "Unit=4", "1=CPU@IO IW 2 OW 1",
        "2=ｱﾅﾛｸﾞ入力@IO IW 4", "3=RIO@LNK Config.1", "4=@Not used", "[Config.1]", "Unit=2", "1=DI@IO IW 1", "2=DO@IO OW 2"}
    Protected ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly Found As Dictionary(Of String, Object)

    Sub New()
        Using Reg = Registry.CurrentUser.OpenSubKey(TrialKey)
            If Reg IsNot Nothing Then Found = Reg.GetValueNames().ToDictionary(Function(N) N, Function(N) Reg.GetValue(N))
        End Using
        Directory.CreateDirectory(Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each F In Application.OpenForms.Cast(Of Form).ToList()
            F.Dispose()
        Next
        Registry.CurrentUser.DeleteSubKeyTree(TrialKey, False)
        If Found IsNot Nothing Then
            Using Reg = Registry.CurrentUser.CreateSubKey(TrialKey)
                For Each V In Found
                    Reg.SetValue(V.Key, V.Value, RegistryValueKind.ExpandString)
                Next
            End Using
        End If
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>Plant.mwt beside Plant/C/CONF1/ioarea.ini (Shift-JIS, CRLF; none without lines) and Plant/C/CONF1/R/RES1/.</summary>
    Protected Function MakeProject(ParamArray Lines As String()) As String
        Dim Conf = Path.Combine(Dir, "Plant", "C", "CONF1")
        Directory.CreateDirectory(Path.Combine(Conf, "R", "RES1"))
        If Lines.Length > 0 Then File.WriteAllText(Path.Combine(Conf, "ioarea.ini"), String.Join(vbCrLf, Lines) & vbCrLf, SubRu.DfEnc)
        Dim Mwt = Path.Combine(Dir, "Plant.mwt")
        File.WriteAllText(Mwt, "")
        Return Mwt
    End Function

    ''' <summary>Form1 as the program starts it: shown, so that its Load runs the trial check.</summary>
    Protected Shared Function ShowMain() As Form1
        Dim F As New Form1
        F.Show()
        Return F
    End Function

    ''' <summary>Drops the file on the list, as the list receives it.</summary>
    Protected Shared Function Drop(FileN As String) As Form1
        Dim F = ShowMain()
        Dim E As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {FileN}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(Form1).GetMethod("ListView1_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, {F.ListView1, E})
        Return F
    End Function

    Protected Shared Function Rows(List As ListView) As String()
        Return List.Items.Cast(Of ListViewItem).Select(Function(I) String.Join("|", I.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text))).ToArray()
    End Function

    ''' <summary>
    ''' Runs Act while a timer hands each window that opens, other than Form1, once to Answer;
    ''' the timer ticks inside the modal loops that Act opens.
    ''' </summary>
    Protected Shared Sub WhileModal(Act As Action, Answer As Action(Of Form))
        Dim Seen As New HashSet(Of Form)
        Using T As New Timer With {.Interval = 100}
            AddHandler T.Tick, Sub()
                                   For Each F In Application.OpenForms.Cast(Of Form).ToList()
                                       If Not TypeOf F Is Form1 AndAlso Seen.Add(F) Then Answer(F)
                                   Next
                               End Sub
            T.Start()
            Act()
        End Using
    End Sub

    ''' <summary>Answers Mono's open or save dialog with the file name and its accept button.</summary>
    Protected Shared Sub Accept(Dialog As Form, FileN As String)
        Dim Name = Dialog.Controls.OfType(Of ComboBox).First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown)
        Name.Text = FileN
        DirectCast(Dialog.AcceptButton, Button).PerformClick()
    End Sub
End Class
