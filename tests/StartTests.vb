Imports Microsoft.Win32
Imports SX_BitAria
Imports Xunit

Public Class StartTests
    Inherits FormTest

    <Fact>
    Sub MainWindowIsTitledWithVersionAndDaysLeft()
        ' With no trial key the count starts afresh, so ten days are left.
        Registry.CurrentUser.DeleteSubKeyTree(TrialKey, False)
        Assert.Equal("Sx-BitAria 1.2.0 ・・・ 使用期限 あと 10 日", ShowMain().Text)
    End Sub

    <Fact>
    Sub TrialCountsTenDaysFromItsDateAndRestartsForANewerVersion()
        Dim Msg As String = ""
        Using Reg = Registry.CurrentUser.CreateSubKey(TrialKey)
            Reg.SetValue("Ver", "1.2.0", RegistryValueKind.ExpandString)
            ' A Dte three days back leaves 7 of the 10 days.
            Reg.SetValue("Dte", Now.AddDays(-3).ToString, RegistryValueKind.ExpandString)
            Assert.True(SubRu.GetRis(Msg))
            Assert.Equal("使用期限 あと 7 日", Msg)

            ' Eleven days back is past the ten, so GetRis returns False with the expiry message.
            Reg.SetValue("Dte", Now.AddDays(-11).ToString, RegistryValueKind.ExpandString)
            Assert.False(SubRu.GetRis(Msg))
            Assert.Equal("試用期間が過ぎています。", Msg)

            ' A stored Ver older than the running 1.2.0 restarts the count at 10 days despite the
            ' old Dte.
            Reg.SetValue("Ver", "1.1.0", RegistryValueKind.ExpandString)
            Assert.True(SubRu.GetRis(Msg))
            Assert.Equal("使用期限 あと 10 日", Msg)
        End Using
    End Sub
End Class
