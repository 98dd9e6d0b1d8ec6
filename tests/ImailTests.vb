''' <summary>
''' Checks the Imail task against real keys under HKEY_LOCAL_MACHINE. ExecuteOnDomains builds a
''' domains tree, clicks Execute with chkDoImail ticked, passes the harness and the open Domains key
''' to each test's checks, then deletes what it made in a Finally block. One test checks the state
''' after Execute; the other clicks again (Revert) inside the callback, so its checks run before the
''' same cleanup.
''' </summary>
Public Class ImailTests

    Private Const Domains As String = "Software\Ipswitch\Imail\Domains"

    ' Writes a domain key named by this machine's address, a named domain and a virtual one bound to it,
    ' and a named domain without an address; clicks Execute with Imail ticked and hands over to the
    ' test. The keys are removed afterwards.
    Private Shared Sub ExecuteOnDomains(ByVal check As Action(Of FormHarness, RegistryKey))
        ' The first missing key of the three is the top of what this test creates, so only that
        ' tree is deleted at the end. It is Nothing when Domains already exists.
        Dim created As String = {"Software\Ipswitch", "Software\Ipswitch\Imail", Domains}.FirstOrDefault(Function(name) Registry.LocalMachine.OpenSubKey(name) Is Nothing)
        Using harness As New FormHarness("IMail Server")
            Dim keys As RegistryKey = Registry.LocalMachine.CreateSubKey(Domains)
            Try
                Using key As RegistryKey = keys.CreateSubKey(harness.PublicIp)
                    key.SetValue("Aliases", {"mx.mail.test", "smtp.mail.test"})
                    key.SetValue("Official", "mail.test")
                End Using
                ' Both domains carry the public address, yet only mail.test is expected to be
                ' rebound; $virtual1 must keep it.
                For Each name As String In {"mail.test", "$virtual1"}
                    keys.CreateSubKey(name).SetValue("Address", harness.PublicIp)
                Next
                ' A domain with no Address value; Close releases the handle, since the key is not
                ' used again.
                keys.CreateSubKey("bare.test").Close()
                harness.Run("chkDoImail")
                check(harness, keys)
            Finally
                ' Both the public and the NAT name are tried because the address key's name
                ' depends on whether the checks left it renamed; False stops a missing key from
                ' throwing.
                For Each name As String In {harness.PublicIp, harness.NatIp, "mail.test", "$virtual1", "bare.test"}
                    keys.DeleteSubKey(name, False)
                Next
                keys.Close()
                If created IsNot Nothing Then Registry.LocalMachine.DeleteSubKeyTree(created)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ExecuteRenamesAddressKeysAndRebindsNamedDomains()
        ExecuteOnDomains(
            Sub(harness, keys)
                Assert.DoesNotContain(harness.PublicIp, keys.GetSubKeyNames())
                Using key As RegistryKey = keys.OpenSubKey(harness.NatIp)
                    Assert.Equal({"mx.mail.test", "smtp.mail.test"}, key.GetValue("Aliases"))
                    Assert.Equal("mail.test", key.GetValue("Official"))
                End Using
                Assert.Equal(harness.NatIp, keys.OpenSubKey("mail.test").GetValue("Address"))
                Assert.Equal(harness.PublicIp, keys.OpenSubKey("$virtual1").GetValue("Address"))
                Assert.Contains("Renaming registry key " & harness.PublicIp & " to " & harness.NatIp & vbCrLf, harness.Status)
                Assert.Contains("Changing ip binding value for mail.test to " & harness.NatIp & vbCrLf, harness.Status)
                Assert.Contains("Imail registry modifications [OK]", harness.Status)
            End Sub)
    End Sub

    <Fact>
    Public Sub RevertRestoresTheKeysAndAddresses()
        ExecuteOnDomains(
            Sub(harness, keys)
                harness.Run()
                Assert.DoesNotContain(harness.NatIp, keys.GetSubKeyNames())
                Assert.Equal("mail.test", keys.OpenSubKey(harness.PublicIp).GetValue("Official"))
                Assert.Equal(harness.PublicIp, keys.OpenSubKey("mail.test").GetValue("Address"))
            End Sub)
    End Sub

End Class
