''' <summary>
''' Drives frmMain through FormHarness to check what start-up, the option fields and the OS query
''' produce. The checks cover which task boxes the listed services enable, the default address map,
''' how Apply Changes takes or ignores the typed prefix and mask, how the prefix boxes filter
''' keystrokes, and the OS caption from the test repository.
''' </summary>
Public Class MainFormTests

    <Fact>
    Public Sub StartEnablesTheListedServicesAndMapsEachAddress()
        ' IMail Queue Manager, not only IMail Server, is expected to enable chkDoImail. DNS Client
        ' matches no task, and the FTP and SMTP boxes stay off because their services are absent.
        Using harness As New FormHarness("World Wide Web Publishing Service", "IMail Queue Manager", "DNS Client")
            Assert.True(harness.Control(Of CheckBox)("chkDoIISWWW").Enabled)
            Assert.False(harness.Control(Of CheckBox)("chkDoIISFTP").Enabled)
            Assert.False(harness.Control(Of CheckBox)("chkDoIISSMTP").Enabled)
            Assert.True(harness.Control(Of CheckBox)("chkDoImail").Enabled)
            Dim addresses = Net.Dns.GetHostAddresses(Net.Dns.GetHostName()).Select(Function(address) address.ToString())
            Assert.Equal(addresses, harness.IpMap.Rows.Cast(Of DataRow)().Select(Function(row) CStr(row("Public Ip"))))
            For Each row As DataRow In harness.IpMap.Rows
                Assert.Equal("192.168.1." & CStr(row("Public Ip")).Split("."c)(3), row("NAT Ip"))
                Assert.Equal("255.255.255.0", row("Subnet Mask"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ApplyChangesTakesTickedBoxesElseDefaultsAndResetsThem()
        Using harness As New FormHarness()
            Dim lastPart As String = harness.PublicIp.Split("."c)(3)
            harness.Control(Of CheckBox)("chkUseNewIpPrefix").Checked = True
            harness.Control(Of CheckBox)("chkUseNewSubnetMask").Checked = True
            Dim typed As New Dictionary(Of String, String) From {{"txtNewIp1", "10"}, {"txtNewIp2", "20"}, {"txtNewIp3", "30"},
                {"txtSubMask1", "255"}, {"txtSubMask2", "255"}, {"txtSubMask3", "0"}, {"txtSubMask4", "0"}}
            For Each box In typed
                harness.Control(Of TextBox)(box.Key).Text = box.Value
            Next
            harness.Control(Of Button)("btnApplyOptionChanges").PerformClick()
            Assert.Equal("10.20.30." & lastPart, harness.NatIp)
            Assert.Equal("255.255.0.0", harness.IpMap.Rows(0)("Subnet Mask"))
            ' Apply clears the prefix boxes and refills the mask boxes with 255.255.255.0.
            Assert.Equal({"", "", "", "255", "255", "255", "0"}, typed.Keys.Select(Function(name) harness.Control(Of TextBox)(name).Text))
            Assert.False(harness.Control(Of CheckBox)("chkUseNewIpPrefix").Checked Or harness.Control(Of CheckBox)("chkUseNewSubnetMask").Checked)

            ' The prefix box is unticked now, so the typed 172 is ignored and the defaults return.
            harness.Control(Of TextBox)("txtNewIp1").Text = "172"
            harness.Control(Of Button)("btnApplyOptionChanges").PerformClick()
            Assert.Equal("192.168.1." & lastPart, harness.NatIp)
            Assert.Equal("255.255.255.0", harness.IpMap.Rows(0)("Subnet Mask"))
            ' One row per address shows that the map is rebuilt rather than appended to.
            Assert.Equal(harness.Form.GetIps().Length, harness.IpMap.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TypingKeepsDigitsBlocksLettersAndMovesOnAtPunctuation()
        Using harness As New FormHarness()
            ' SendKeys types into the active window, so the form must be active first.
            harness.WaitUntilActive()
            Dim first = harness.Control(Of TextBox)("txtNewIp1")
            first.Focus()
            ' The letter is dropped, and the dot moves focus to the next prefix box instead of
            ' being typed.
            SendKeys.Send("1a2.")
            harness.Pump()
            Assert.Equal("12", first.Text)
            Assert.True(harness.Control(Of TextBox)("txtNewIp2").Focused)

            Dim third = harness.Control(Of TextBox)("txtNewIp3")
            third.Focus()
            ' From the last prefix box, the dot moves focus on to chkUseNewSubnetMask.
            SendKeys.Send("7.")
            harness.Pump()
            Assert.Equal("7", third.Text)
            Assert.True(harness.Control(Of CheckBox)("chkUseNewSubnetMask").Focused)
        End Using
    End Sub

    <Fact>
    Public Sub GetOSVersionReturnsTheRepositoryCaption()
        Using harness As New FormHarness()
            Assert.Equal("Test Server Edition", harness.Form.GetOSVersion())
        End Using
    End Sub

End Class
