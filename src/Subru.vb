' Holds state shared with Form2, plus helpers that locate and read the settings file, format name
' parts and track a trial period. SetFile finds ioarea.ini in the first folder under C beside the
' given path, and ReadSet splits it into lines of the kind Form2 reads from RvData. TH and TK pad
' numbers to two characters for variable names. GetRis decides whether the program may run, using
' values SetKey records in the current user's registry.
Imports Microsoft.Win32
Imports System.IO
Imports System.Text

Module SubRu
    Public Version As String = "1.2.0"
    Public RvData() As String
    Public Res As String, Cfg As String, FText As String
    ''' <summary>
    ''' Shift-JIS is used for every file read or written here and in Form2.
    ''' </summary>
    Public DfEnc As Encoding = Encoding.GetEncoding("Shift-Jis")
    Public Rvf As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    Public Function GetRes(ByVal FileN) As String()
        ' Lists the folders under FileN\R, and throws if that folder does not exist.
        Dim BRes As String = Path.Combine(FileN, "R")
        Return Directory.GetDirectories(BRes)
    End Function
    Public Function GetCof(ByVal FileN) As String()
        ' Dropping the extension turns a path such as a.xyz into the folder a, whose C subfolder
        ' is listed.
        Dim BRes As String = Path.ChangeExtension(FileN, Nothing)
        BRes = Path.Combine(BRes, "C")
        Return Directory.GetDirectories(BRes)
    End Function
    Public Function SetFile(ByVal FileN As String) As String
        Dim FileT As String = "ioarea.ini"
        Dim Dr() As String = GetCof(FileN)
        ' Uses the first folder found. If C has no subfolders, Dr(0) raises an index error.
        Dim D As String = Path.Combine(Dr(0), FileT)
        Return D
    End Function
    Public Function ReadSet(ByVal FileN As String) As String()
        Dim SR As New StreamReader(FileN, DfEnc)
        Dim Data As String = SR.ReadToEnd
        SR.Close()
        ' Lines are split on CR after CRLF is turned into CR. A trailing line break leaves an
        ' empty last element.
        Data = Replace(Data, vbCrLf, vbCr)
        Return Data.Split(vbCr)
    End Function
    Public Function TH(ByVal DataN As Integer) As String
        ' Keeps the last two hex digits: 5 gives 05, 26 gives 1A and 300 gives 2C.
        Dim DataTNT As String = Hex(DataN)
        DataTNT = "00" & DataTNT
        Dim TD As String = Mid(DataTNT, Len(DataTNT) - 1, 2)
        Return TD
    End Function
    Public Function TK(ByVal DataN As Integer) As String
        ' Keeps the last two decimal digits: 2 gives 02 and 123 gives 23.
        Dim DataTNT As String = CStr(DataN)
        DataTNT = "00" & DataTNT
        Dim TD As String = Mid(DataTNT, Len(DataTNT) - 1, 2)
        Return TD
    End Function
    Public Sub SetKey()
        ' Creates or opens the key and records the running version and the current time. GetRis
        ' reads both back.
        Dim Reg As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\callabex\SXB")
        Reg.SetValue("Ver", Version, RegistryValueKind.ExpandString)
        Reg.SetValue("Dte", Now.ToString, RegistryValueKind.ExpandString)
        Reg.Close()
    End Sub
    Public Function GetRis(ByRef NkDate As String) As Boolean
        Dim KeyFile As String = Path.Combine(Application.StartupPath, "key.key")
        ' A key file beside the executable with the expected content skips the trial check.
        If File.Exists(KeyFile) Then
            Dim SR As New StreamReader(KeyFile, DfEnc)
            Dim KeyS As Object = SR.ReadToEnd
            SR.Close()
            Select Case KeyS
                Case "LICENSE_KEY_PLACEHOLDER"
                    Return True
            End Select
        End If

        Dim KeyT As String, ResDte As Date
        Dim Reg As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\callabex\SXB", False)
        ' No key means a first run: record it and grant the full ten days.
        If Reg Is Nothing Then
            SetKey()
            NkDate = "使用期限 あと 10 日"
            Return True
        Else
            KeyT = CType(Reg.GetValue("Ver"), String)
            ResDte = CDate(Reg.GetValue("Dte"))
            Reg.Close()
            ' If either value is missing, the record is rewritten and the run is allowed without
            ' setting NkDate.
            If KeyT = Nothing Or ResDte = Nothing Then
                SetKey()
                Return True
            Else
                ' DateDiff from now to the recorded time is zero or negative, so this is 10 minus
                ' the days elapsed. A record made three days ago gives 7.
                Dim Yu As Integer = DateDiff(DateInterval.Day, Now, ResDte) + 10
                ' Versions compare as integers once the dots are removed, so 1.2.0 becomes 120. A
                ' newer running version rewrites the record and restarts the ten days.
                Dim KeyNV As Integer = CInt(Val(Replace(Version, ".", "")))
                Dim KeyPV As Integer = CInt(Val(Replace(KeyT, ".", "")))
                If KeyNV > KeyPV Then
                    SetKey()
                    NkDate = "使用期限 あと 10 日"
                    Return True
                Else
                    If Yu < 0 Then
                        NkDate = "試用期間が過ぎています。"
                        Return False
                    Else
                        NkDate = "使用期限 あと " & Yu.ToString & " 日"
                        Return True
                    End If
                End If
            End If
        End If
    End Function
End Module
