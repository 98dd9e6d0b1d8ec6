Imports System.Xml.Linq

''' <summary>
''' Reads the file again with XDocument, so it sees what SetInfo saved. It returns, in file order,
''' the text of each child called name of the one site whose Location equals location exactly;
''' Single throws when no site or more than one matches.
''' </summary>
Public Class IisBindingTests

    Private Shared Function Bindings(ByVal metabase As String, ByVal location As String, ByVal name As String) As String()
        Return XDocument.Load(metabase).Root.Elements().Single(Function(site) site.@Location = location).Elements(name).Select(Function(value) value.Value).ToArray()
    End Function

    ' Writes a metabase whose sites are bound to this machine's first address, written as {0}.
    Private Shared Sub WriteMetabase(ByVal harness As FormHarness)
        File.WriteAllText(harness.Metabase, String.Format(
            "<configuration>" &
            "<IIsWebServer Location='/LM/W3SVC/1' ServerComment='Shop'><ServerBindings>{0}:8080:</ServerBindings><ServerBindings>{0}::{0}</ServerBindings>" &
            "<ServerBindings>10.9.8.7:81:shop.test</ServerBindings><SecureBindings>{0}::shop.test</SecureBindings></IIsWebServer>" &
            "<IIsWebServer Location='/LM/W3SVC/2' ServerComment='Intranet'><ServerBindings>:80:intranet</ServerBindings></IIsWebServer>" &
            "<IIsFtpServer Location='/LM/MSFTPSVC/1' ServerComment='Files'><ServerBindings>{0}::</ServerBindings></IIsFtpServer>" &
            "<IIsSmtpServer Location='/LM/SMTPSVC/1' ServerComment='Mail'><ServerBindings>{0}::{0}</ServerBindings></IIsSmtpServer>" &
            "</configuration>", harness.PublicIp))
    End Sub

    <Fact>
    Public Sub ExecuteRemapsWebBindings()
        Using harness As New FormHarness("World Wide Web Publishing Service")
            WriteMetabase(harness)
            harness.Run("chkDoIISWWW")
            Dim nat As String = harness.NatIp
            Assert.Equal({nat & ":8080:", nat & ":80:" & nat, "10.9.8.7:81:shop.test"}, Bindings(harness.Metabase, "/LM/W3SVC/1", "ServerBindings"))
            ' The secure binding {0}::shop.test is expected to become nat:443:, with port 443
            ' filled in and no host header left.
            Assert.Equal({nat & ":443:"}, Bindings(harness.Metabase, "/LM/W3SVC/1", "SecureBindings"))
            Assert.Equal({":80:intranet"}, Bindings(harness.Metabase, "/LM/W3SVC/2", "ServerBindings"))
            Assert.Empty(Bindings(harness.Metabase, "/LM/W3SVC/2", "SecureBindings"))
            ' Only chkDoIISWWW was ticked, so the FTP site still holds the public address.
            Assert.Equal({harness.PublicIp & "::"}, Bindings(harness.Metabase, "/LM/MSFTPSVC/1", "ServerBindings"))
            Assert.Contains("Current Site - Shop" & vbCrLf & "HTTP Bindings [OK]" & vbCrLf & "HTTPS Bindings [OK]", harness.Status)
            ' After a run the button reads Revert, and the next click maps the other way.
            Assert.Equal("Revert", harness.Control(Of Button)("btnExecute").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExecuteRemapsFtpBindings()
        Using harness As New FormHarness("FTP Publishing Service")
            WriteMetabase(harness)
            harness.Run("chkDoIISFTP")
            ' An FTP binding with an empty port, {0}::, is expected to become nat:21:.
            Assert.Equal({harness.NatIp & ":21:"}, Bindings(harness.Metabase, "/LM/MSFTPSVC/1", "ServerBindings"))
            Assert.Contains("Current Site - Files" & vbCrLf & "FTP Bindings [OK]", harness.Status)
        End Using
    End Sub

    <Fact>
    Public Sub ExecuteRemapsSmtpBindings()
        Using harness As New FormHarness("Simple Mail Transfer Protocol (SMTP)")
            WriteMetabase(harness)
            harness.Run("chkDoIISSMTP")
            ' SMTP fills port 25 and puts the NAT address in both the first and the last field.
            Assert.Equal({harness.NatIp & ":25:" & harness.NatIp}, Bindings(harness.Metabase, "/LM/SMTPSVC/1", "ServerBindings"))
            Assert.Contains("Current Site - Mail" & vbCrLf & "SMTP Bindings [OK]", harness.Status)
        End Using
    End Sub

    <Fact>
    Public Sub RevertPutsTheAddressesBack()
        Using harness As New FormHarness("World Wide Web Publishing Service", "FTP Publishing Service", "Simple Mail Transfer Protocol (SMTP)")
            WriteMetabase(harness)
            harness.Run("chkDoIISWWW", "chkDoIISFTP", "chkDoIISSMTP")
            ' With no boxes named, this only clicks the button, which now reads Revert.
            harness.Run()
            Dim ip As String = harness.PublicIp
            ' Revert maps the addresses back but keeps the ports that Execute filled in, so
            ' ip:80:ip, ip:443:, ip:21: and ip:25:ip are expected rather than the original empty
            ' ports.
            Assert.Equal({ip & ":8080:", ip & ":80:" & ip, "10.9.8.7:81:shop.test"}, Bindings(harness.Metabase, "/LM/W3SVC/1", "ServerBindings"))
            Assert.Equal({ip & ":443:"}, Bindings(harness.Metabase, "/LM/W3SVC/1", "SecureBindings"))
            Assert.Equal({ip & ":21:"}, Bindings(harness.Metabase, "/LM/MSFTPSVC/1", "ServerBindings"))
            Assert.Equal({ip & ":25:" & ip}, Bindings(harness.Metabase, "/LM/SMTPSVC/1", "ServerBindings"))
            Assert.Equal("Execute", harness.Control(Of Button)("btnExecute").Text)
        End Using
    End Sub

    <Fact>
    Public Sub StatusLogReportsTheMapInTheDirectionOfTheRun()
        Using harness As New FormHarness()
            ' No services are listed, so no task box is enabled and the run only logs the map; the
            ' second run, as Revert, logs it from NAT to public.
            harness.Run()
            Assert.EndsWith("Ip Translation Map:" & vbCrLf & harness.PublicIp & " --> " & harness.NatIp & vbCrLf, harness.Status)
            harness.Run()
            Assert.EndsWith("Ip Translation Map:" & vbCrLf & harness.NatIp & " --> " & harness.PublicIp & vbCrLf, harness.Status)
        End Using
    End Sub

End Class
