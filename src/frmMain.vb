' Remaps the IIS server bindings and the mail server's per-domain registry data on the local
' machine from the host's own addresses to private NAT addresses, and maps them back again. On
' load, the form lists the machine's addresses and builds a grid of public-to-NAT rows, where each
' NAT address keeps the public address's last octet. When the run button is clicked, the grid rows
' are copied into a hashtable. Each checked remap routine then passes every address it finds
' through TranslateIp and writes the result back. The button caption switches between Execute and
' Revert, and that caption sets which direction the hashtable maps on the next run.
Imports System.Net
Imports System.Management
Imports System.Text.RegularExpressions

Public Class frmMain
    ''' <summary>
    ''' Holds the host's addresses as strings; it is filled on load and reused whenever the grid is
    ''' rebuilt with new options.
    ''' </summary>
    Dim arrPublicIps(0) As String
    ''' <summary>
    ''' Lookup read by TranslateIp; PopulateTranslationHash refills it before each run, so the remap
    ''' routines see the direction chosen by the current button caption.
    ''' </summary>
    Dim hshIpMapTable As Hashtable = New Hashtable()
    ''' <summary>
    ''' Container bound to the grid; it holds dtIpListingInfo as its only table.
    ''' </summary>
    Dim dsIpListingInfo As DataSet = New DataSet("Ip Translation Map")
    ''' <summary>
    ''' The name IpMapInfo must match the grid's DataMember set in PopulateIpMap, or the grid binds
    ''' to nothing.
    ''' </summary>
    Dim dtIpListingInfo As DataTable = New DataTable("IpMapInfo")

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Routines "

    ''' <summary>
    ''' CheckServices runs first so the service checkboxes are enabled before the user sees the
    ''' form. The array size is set from GetIpCount minus one, since ReDim takes an upper bound, but
    ''' GetIps then replaces the whole array, so its final length comes from that call. The grid
    ''' starts with the default prefix and mask, passing "n" because the table has no columns yet.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strIpCount As String

        'Check for active services
        CheckServices()

        'How many Ips are assigned to the machine
        strIpCount = Convert.ToString(GetIpCount() - 1)

        'Initialize array size based upon number of ips returned by GetIpCount()
        ReDim Preserve arrPublicIps(strIpCount)

        'Load Public Ips into array
        arrPublicIps = GetIps()

        'Setup a ip translation map
        PopulateIpMap(arrPublicIps, "192.168.1.", "255.255.255.0", "n")
    End Sub
    'Function to check which services are running
    Public Sub CheckServices()
        'Sets Up Scope For wmi (Windows Management Instrumentation Services)
        Dim objWmiService As ManagementObjectSearcher = New ManagementObjectSearcher()
        ' Queries WMI for the caption of every Windows service and enables the matching checkbox;
        ' it only ever sets Enabled to True, so a missing service leaves its box as the designer
        ' set it.
        Dim objItems As ManagementObjectCollection
        Dim objItem As ManagementObject

        Dim objQuery As ObjectQuery = New ObjectQuery()
        Dim currentService As String
        objQuery.QueryString = "SELECT Caption FROM Win32_Service"
        objWmiService.Query = objQuery

        objItems = objWmiService.Get()
        For Each objItem In objItems
            currentService = Trim(Convert.ToString(objItem.GetPropertyValue("Caption")))
            ' The ElseIf chain lets one caption enable at most one box; matches are substrings, so
            ' any caption containing the text counts.
            If currentService.Contains("World Wide Web") Then
                chkDoIISWWW.Enabled = True
            ElseIf currentService.Contains("FTP Publishing Service") Then
                chkDoIISFTP.Enabled = True
            ElseIf currentService.Contains("Simple Mail Transfer Protocol") Then
                chkDoIISSMTP.Enabled = True
            ElseIf currentService.Contains("IMail") Then
                chkDoImail.Enabled = True
            End If
        Next
        ' The searcher is disposed once the loop ends, so the collection must not be used after
        ' this point.
        objQuery.QueryString = ""
        objWmiService.Dispose()
    End Sub
    ''' <summary>
    ''' Resolves the local host name through DNS and returns the number of addresses it lists, for
    ''' example 3 for a host with three addresses.
    ''' </summary>
    Public Function GetIpCount()
        Dim strHostname As String
        Dim strIpCount As String
        Dim objIpAddr() As System.Net.IPAddress
        Dim objIpEntry As System.Net.IPHostEntry

        strHostname = System.Net.Dns.GetHostName()
        objIpEntry = System.Net.Dns.GetHostByName(strHostname)
        objIpAddr = objIpEntry.AddressList
        strIpCount = objIpAddr.Length
        Return strIpCount
    End Function

    ''' <summary>
    ''' Resolves the local host name the same way as GetIpCount and returns each address as text, in
    ''' the same order as the DNS address list.
    ''' </summary>
    Public Function GetIps()
        Dim strHostname As String
        Dim strIpAddress() As String
        Dim objIpAddr() As System.Net.IPAddress
        Dim objIpEntry As System.Net.IPHostEntry

        Dim i As Integer

        strHostname = System.Net.Dns.GetHostName()
        objIpEntry = System.Net.Dns.GetHostByName(strHostname)
        objIpAddr = objIpEntry.AddressList
        ' ReDim takes the upper bound, so the array gets exactly one slot per address.
        ReDim strIpAddress(objIpAddr.GetUpperBound(0))

        For i = 0 To objIpAddr.GetUpperBound(0)
            strIpAddress(i) = objIpAddr(i).ToString
        Next
        Return strIpAddress
    End Function

    ''' <summary>
    ''' Returns the Caption of the last Win32_OperatingSystem instance WMI reports; if none is
    ''' returned, the result stays Nothing.
    ''' </summary>
    Public Function GetOSVersion()
        'Sets Up Scope For wmi (Windows Management Instrumentation Services)
        Dim objWmiService As ManagementObjectSearcher = New ManagementObjectSearcher()

        'Retrieve Windows OS version
        Dim objQuery As ObjectQuery = New ObjectQuery()
        objQuery.QueryString = "select Caption from Win32_OperatingSystem"
        objWmiService.Query = objQuery

        Dim objItems As ManagementObjectCollection = objWmiService.Get()
        Dim objItem As Object
        Dim strReturnVal As String
        For Each objItem In objItems
            strReturnVal = Trim(Convert.ToString(objItem.GetPropertyValue("Caption")))
        Next
        Return strReturnVal
    End Function
    'Creates a datatable and dataset to store IpInfo in a datagrid
    Private Sub PopulateIpMap(ByVal arrPublicIps As String(), ByVal strIpPrefix As String, ByVal strSubnetMask As String, ByVal strRepopulate As String)

        Dim drIpListingInfo As DataRow
        Dim i As Integer
        Dim arrNetworkIp() As String

        'Remove any existing tables/data from dataset/datatable
        If (strRepopulate = "y") Then
            ' On "y" the columns, rows and the dataset's table are all cleared first, because
            ' adding the table to the dataset twice or re-adding columns with the same names would
            ' throw.
            dtIpListingInfo.Columns.Clear()
            dtIpListingInfo.Rows.Clear()
            dsIpListingInfo.Tables.Clear()
        End If

        'Add physical datatable to dataset
        dsIpListingInfo.Tables.Add(dtIpListingInfo)
        'Add columns to logical datatable
        dtIpListingInfo.Columns.Add("Public Ip", GetType(String))
        dtIpListingInfo.Columns.Add("NAT Ip", GetType(String))
        dtIpListingInfo.Columns.Add("Subnet Mask", GetType(String))
        ' Grid columns are given a fixed preferred width of 97 pixels.
        dgrdIpMap.PreferredColumnWidth = 97

        'Add data to into datatable
        For i = 0 To UBound(arrPublicIps)
            Dim strPublicIpComponent As String = arrPublicIps(i)
            ' The address is split on dots, and index 3 is taken as the last octet, so each entry
            ' must be a four-part dotted address.
            arrNetworkIp = strPublicIpComponent.Split("."c)
            drIpListingInfo = dtIpListingInfo.NewRow
            drIpListingInfo.Item("Public Ip") = strPublicIpComponent
            ' Only the last octet is kept; the prefix supplies the first three parts, including
            ' their dots.
            drIpListingInfo.Item("NAT Ip") = strIpPrefix + arrNetworkIp(3)
            drIpListingInfo.Item("Subnet Mask") = strSubnetMask
            dtIpListingInfo.Rows.Add(drIpListingInfo)
        Next

        ' Bind the DataGrid to the DataTable
        dgrdIpMap.DataSource = dsIpListingInfo
        ' Binds to the table by name inside the dataset; this must match the name given to
        ' dtIpListingInfo.
        dgrdIpMap.DataMember = "IpMapInfo"
        dgrdIpMap.CaptionText = "Ip Translation Map"

    End Sub

    'Creates a hashtable with either the existing public ips or the new public ips already setup on the machine
    Private Sub PopulateTranslationHash()
        ' Copies the grid's rows into hshIpMapTable. While the caption reads Execute, the keys are
        ' public addresses; on any other caption (Revert), the keys are NAT addresses, so running
        ' again undoes the previous run.
        Dim strPublicIp As String
        Dim strNATIp As String
        Dim ldrIpRecord As DataRow

        'Need to clear hashtable content to allow for reuse
        hshIpMapTable.Clear()

        'Build a hash table with entries from the Ip Map Datatable

        If (btnExecute.Text = "Execute") Then
            For Each ldrIpRecord In dtIpListingInfo.Rows
                strPublicIp = ldrIpRecord("Public Ip")
                strNATIp = ldrIpRecord("NAT Ip")
                ' Hashtable.Add throws if two rows share a key, so each public address must appear
                ' once.
                hshIpMapTable.Add(strPublicIp, strNATIp)
            Next
        Else
            For Each ldrIpRecord In dtIpListingInfo.Rows
                strNATIp = ldrIpRecord("NAT Ip")
                strPublicIp = ldrIpRecord("Public Ip")
                ' When reverting, two public addresses with the same last octet would give the
                ' same NAT key, and Add would throw.
                hshIpMapTable.Add(strNATIp, strPublicIp)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Looks the address up in hshIpMapTable. A missing key yields Nothing, which compares equal to
    ''' "", so unmapped addresses come back unchanged; mapped ones come back trimmed.
    ''' </summary>
    Private Function TranslateIp(ByVal strIpToReplace As String)
        ' This function replaces old ips with its newly mapped nat ip
        Dim strReturnVal As String
        ' If replacement ip exists, use replacement ip
        If (hshIpMapTable(strIpToReplace) <> "") Then
            strReturnVal = hshIpMapTable(strIpToReplace).ToString.Trim()
        Else
            strReturnVal = strIpToReplace
        End If
        Return strReturnVal
    End Function

    Public Sub RemapIISFTPHeaders()

        ' Binds through ADSI to the local FTP service and walks its children, changing only FTP
        ' server instances.
        Dim objIISService = GetObject("IIS://LocalHost/MSFTPSVC")
        Dim objIISItem, objFTPBindings, strBindInfo, strRawBindInfo

        Dim strFtpBindIP As Object
        Dim i As Integer, strFtpBindPort As Object
        Dim objFTPServerComment As Object, objOldBindIP As Object, objFtpHostHeader As Object


        For Each objIISItem In objIISService
            If objIISItem.Class = "IIsFtpServer" Then
                strRawBindInfo = Nothing
                strBindInfo = Nothing
                objFTPServerComment = Convert.ToString(objIISItem.ServerComment)
                txtStatus.AppendText("Current Site - " & objFTPServerComment & vbCrLf)
                objFTPBindings = objIISItem.ServerBindings
                For i = 0 To UBound(objFTPBindings)
                    strRawBindInfo = objFTPBindings(i)
                    strBindInfo = Split(strRawBindInfo, ":")
                    strFtpBindIP = strBindInfo(0)
                    objOldBindIP = strFtpBindIP
                    ' An empty ip part is never looked up, so it is written back empty.
                    If (strFtpBindIP <> "") Then
                        strFtpBindIP = TranslateIp(strFtpBindIP)
                    End If
                    strFtpBindPort = strBindInfo(1)
                    If (strFtpBindPort = "") Then
                        strFtpBindPort = "21"
                    End If
                    objFtpHostHeader = strBindInfo(2)
                    ' The old ip is saved before translation, so the host header can be compared
                    ' with the value as it was read.
                    If (objFtpHostHeader = objOldBindIP) Then
                        objFtpHostHeader = strFtpBindIP
                    End If
                    strRawBindInfo = strFtpBindIP & ":" & strFtpBindPort & ":" & objFtpHostHeader
                    objFTPBindings(i) = strRawBindInfo
                Next
                ' Changes to the array take effect only after it is assigned back to
                ' ServerBindings, and SetInfo then writes it to the IIS configuration.
                objIISItem.ServerBindings = objFTPBindings
                objIISItem.SetInfo()
                txtStatus.AppendText("FTP Bindings [OK]" + vbCrLf)
            End If
        Next
        objIISService = Nothing
        objIISItem = Nothing
        txtStatus.Text = txtStatus.Text & vbCrLf + vbCrLf
    End Sub

    ''' <summary>
    ''' Does the same remap as RemapIISFTPHeaders for the local SMTP service's server instances,
    ''' with 25 as the default port.
    ''' </summary>
    Public Sub RemapIISSMTPHeaders()

        Dim objIISService = GetObject("IIS://LocalHost/SMTPSVC")
        Dim objIISItem, objSMTPBindings, strBindInfo, strRawBindInfo

        Dim strSmtpBindIP As Object, strSmtpBindPort As Object
        Dim i As Integer
        Dim objSMTPServerComment As Object, objOldBindIP As Object, objSMTPHostHeader As Object

        'Parse Service Collection to find IIS SMTP Service
        For Each objIISItem In objIISService
            'Check for SMTP Instance
            If objIISItem.Class = "IIsSmtpServer" Then
                strRawBindInfo = Nothing
                strBindInfo = Nothing
                objSMTPServerComment = Convert.ToString(objIISItem.ServerComment)
                txtStatus.AppendText("Current Site - " & objSMTPServerComment & vbCrLf)
                objSMTPBindings = objIISItem.ServerBindings

                ' Each ip:port:hostheader entry is rebuilt: the ip is translated, an empty port
                ' becomes 25, and a host header that matched the old ip is replaced by the new
                ' one.
                For i = 0 To UBound(objSMTPBindings)
                    strRawBindInfo = objSMTPBindings(i)
                    strBindInfo = Split(strRawBindInfo, ":")
                    strSmtpBindIP = strBindInfo(0)
                    objOldBindIP = strSmtpBindIP
                    If (strSmtpBindIP <> "") Then
                        strSmtpBindIP = TranslateIp(strSmtpBindIP)
                    End If
                    strSmtpBindPort = strBindInfo(1)
                    If (strSmtpBindPort = "") Then
                        strSmtpBindPort = "25"
                    End If
                    objSMTPHostHeader = strBindInfo(2)
                    If (objSMTPHostHeader = objOldBindIP) Then
                        objSMTPHostHeader = strSmtpBindIP
                    End If
                    strRawBindInfo = strSmtpBindIP & ":" & strSmtpBindPort & ":" & objSMTPHostHeader
                    objSMTPBindings(i) = strRawBindInfo
                Next
                ' The bindings are assigned back and committed with SetInfo; editing the array
                ' alone changes nothing in IIS.
                objIISItem.ServerBindings = objSMTPBindings
                objIISItem.SetInfo()
                txtStatus.AppendText("SMTP Bindings [OK]" + vbCrLf)
            End If
        Next
        objIISService = Nothing
        objIISItem = Nothing
        txtStatus.Text = txtStatus.Text & vbCrLf + vbCrLf
    End Sub

    ''' <summary>
    ''' Remaps each web site instance of the local WWW service, first the HTTP bindings with default
    ''' port 80, then the secure bindings with default port 443.
    ''' </summary>
    Public Sub RemapIISWWWHeaders()

        Dim objIISService = GetObject("IIS://LocalHost/W3SVC")
        Dim objIISItem, objHTTPBindings, strBindInfo, strRawBindInfo, objHTTPSBindings, strSSLBindInfo, strRawSSLBindInfo

        Dim strWwwBindIP As Object, strWwwBindPort As Object
        Dim i As Integer
        Dim objHTTPServerComment As Object, objOldBindIP As Object, objWWWHostHeader As Object

        'Parse Service Collection to find IIS WWW Service
        For Each objIISItem In objIISService
            'Check for WWW Instance
            If objIISItem.Class = "IIsWebServer" Then
                strRawBindInfo = Nothing
                strBindInfo = Nothing
                objHTTPServerComment = Convert.ToString(objIISItem.ServerComment)

                txtStatus.AppendText("Current Site - " & objHTTPServerComment & vbCrLf)
                objHTTPBindings = objIISItem.ServerBindings

                'Check for Multiple Bindings
                For i = 0 To UBound(objHTTPBindings)
                    strRawBindInfo = objHTTPBindings(i)
                    strBindInfo = Split(strRawBindInfo, ":")
                    strWwwBindIP = strBindInfo(0)

                    objOldBindIP = strWwwBindIP

                    If (strWwwBindIP <> "") Then
                        strWwwBindIP = TranslateIp(strWwwBindIP)
                    End If
                    strWwwBindPort = strBindInfo(1)
                    If (strWwwBindPort = "") Then
                        strWwwBindPort = "80"
                    End If
                    objWWWHostHeader = strBindInfo(2)
                    If (objWWWHostHeader = objOldBindIP) Then
                        objWWWHostHeader = strWwwBindIP
                    End If
                    strRawBindInfo = strWwwBindIP & ":" & strWwwBindPort & ":" & objWWWHostHeader
                    objHTTPBindings(i) = strRawBindInfo
                Next
                objIISItem.ServerBindings = objHTTPBindings
                objIISItem.SetInfo()
                txtStatus.AppendText("HTTP Bindings [OK]" + vbCrLf)
                strRawSSLBindInfo = Nothing
                strSSLBindInfo = Nothing
                objHTTPSBindings = objIISItem.SecureBindings
                ' An empty secure-binding array has an upper bound of -1, so the site is left
                ' untouched; the HTTPS OK line is still printed.
                If (UBound(objHTTPSBindings) < 0) Then

                Else
                    For i = 0 To UBound(objHTTPSBindings)
                        strRawSSLBindInfo = objHTTPSBindings(i)
                        strSSLBindInfo = Split(strRawSSLBindInfo, ":")
                        strWwwBindIP = strSSLBindInfo(0)
                        If (strWwwBindIP <> "") Then
                            strWwwBindIP = TranslateIp(strWwwBindIP)
                        End If
                        strWwwBindPort = strSSLBindInfo(1)
                        If (strWwwBindPort = "") Then
                            strWwwBindPort = "443"
                        End If
                        strRawSSLBindInfo = strWwwBindIP & ":" & strWwwBindPort & ":"
                        objHTTPSBindings(i) = strRawSSLBindInfo
                    Next
                    objIISItem.SecureBindings = objHTTPSBindings
                    objIISItem.SetInfo()
                End If

                txtStatus.AppendText("HTTPS Bindings [OK]" + vbCrLf)
            End If
        Next
        objIISService = Nothing
        objIISItem = Nothing
        txtStatus.Text = txtStatus.Text & vbCrLf + vbCrLf
    End Sub

    ''' <summary>
    ''' Edits the mail server's domain entries under HKEY_LOCAL_MACHINE. A subkey whose name is a
    ''' dotted address is renamed to its translated address. For any other subkey not starting with
    ''' $virtual, an Address value that holds a dotted address is rewritten.
    ''' </summary>
    Public Sub RemapImailData()

        Const REGISTRY_KEY = "Software\Ipswitch\Imail\Domains\"
        Dim objRegistry As Microsoft.Win32.RegistryKey
        Dim objDomainKey As Microsoft.Win32.RegistryKey
        Dim objNewRegistryKey As Microsoft.Win32.RegistryKey
        Dim objOldRegistryKey As Microsoft.Win32.RegistryKey

        Dim strDomain, strNewDomainKey, strOfficialName As String
        Dim objAlias

        ' The key is opened for writing because subkeys are deleted and created through it.
        objRegistry = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGISTRY_KEY, True)

        'Iterates through domain subkey, replacing the domain name key (ip address name value) with the mapped nat ip address
        For Each strDomain In objRegistry.GetSubKeyNames

            ' Four groups of one to three digits; values above 255 still match.
            If Regex.Match(strDomain, "^\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}$").Success Then
                strNewDomainKey = TranslateIp(strDomain)
                ' The old key is read only for its Aliases and Official values. Those two values
                ' are the only ones carried over to the new key.
                objDomainKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGISTRY_KEY & strDomain, False)
                objAlias = objDomainKey.GetValue("Aliases")
                strOfficialName = Convert.ToString(objDomainKey.GetValue("Official"))
                objDomainKey.Close()

                ' DeleteSubKey throws if the domain key has its own subkeys. If the address is
                ' unmapped, the key is deleted and recreated under the same name.
                objRegistry.DeleteSubKey(strDomain)
                objRegistry.CreateSubKey(strNewDomainKey).Close()

                objNewRegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGISTRY_KEY & strNewDomainKey, True)
                ' SetValue infers the registry type from the object read back, so the stored kind
                ' of Aliases follows what GetValue returned.
                objNewRegistryKey.SetValue("Aliases", objAlias)
                objNewRegistryKey.SetValue("Official", strOfficialName)
                objNewRegistryKey.Close()

                txtStatus.AppendText("Renaming registry key " + strDomain + " to " + strNewDomainKey + vbCrLf)
            ElseIf Not Regex.Match(strDomain, "^\$virtual.*$").Success Then
                ' Opened for writing so that the Address value can be replaced in place.
                objOldRegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGISTRY_KEY & strDomain, True)
                ' GetValue returns Nothing when Address is absent; Convert.ToString makes it an empty
                ' string, which the pattern does not match.
                If Regex.Match(Convert.ToString(objOldRegistryKey.GetValue("Address")), "^\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}$").Success Then
                    ' Reads the value a second time and translates it; an unmapped address is
                    ' written back unchanged.
                    strNewDomainKey = TranslateIp(Convert.ToString(objOldRegistryKey.GetValue("Address")))
                    objOldRegistryKey.SetValue("Address", strNewDomainKey)

                    txtStatus.AppendText("Changing ip binding value for " + strDomain + " to " + strNewDomainKey + vbCrLf)
                End If
                objOldRegistryKey.Close()
            End If
        Next
        objRegistry.Close()
        txtStatus.Text = txtStatus.Text & "Imail registry modifications [OK]" & vbCrLf & vbCrLf & vbCrLf
    End Sub

    'Prints out a list of new and old ips to the status window
    Public Sub ReportIpChanges()
        ' Lists every pair in hshIpMapTable in the direction of the run just made; Hashtable key
        ' order is not defined, so the lines can come out in any order.
        Dim strEntry
        Dim strMapEntry As String
        txtStatus.AppendText(vbCrLf + "Ip Translation Map:" + vbCrLf)
        For Each strEntry In hshIpMapTable.Keys
            strMapEntry = Convert.ToString(strEntry) + " --> " + (hshIpMapTable(strEntry).ToString.Trim)
            txtStatus.AppendText(strMapEntry + vbCrLf)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the stored public addresses, using either the prefix and mask typed
    ''' in or the defaults 192.168.1. and 255.255.255.0.
    ''' </summary>
    Private Sub btnApplyOptionChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyOptionChanges.Click
        Dim strNewIpPrefix As String
        Dim strNewSubnetMask As String

        ' If use new prefix is checked, construct new prefix based upon values entered, Else use default prefix
        If (chkUseNewIpPrefix.Checked = True) Then
            ' Three typed octets, each followed by a dot. For example, 10, 0 and 5 give "10.0.5.",
            ' so a public address ending in .45 maps to 10.0.5.45.
            strNewIpPrefix = txtNewIp1.Text & "." & txtNewIp2.Text & "." & txtNewIp3.Text & "."
        Else
            strNewIpPrefix = "192.168.1."
        End If
        ' If use new subnet mask is checked, construct new subnet mask based upon values entered, Else use default subnet mask
        If (chkUseNewSubnetMask.Checked = True) Then
            strNewSubnetMask = txtSubMask1.Text & "." & txtSubMask2.Text & "." & txtSubMask3.Text & "." & txtSubMask4.Text
        Else
            strNewSubnetMask = "255.255.255.0"
        End If

        ' Updates data grid with newly created data
        PopulateIpMap(arrPublicIps, strNewIpPrefix, strNewSubnetMask, "y")

        'Clear txt fields and uncheck checkboxes
        txtNewIp1.Text = ""
        ' The fields and checkboxes are reset after the rebuild, so the next Apply uses the
        ' defaults unless the user checks and enters values again.
        txtNewIp2.Text = ""
        txtNewIp3.Text = ""
        txtSubMask1.Text = "255"
        txtSubMask2.Text = "255"
        txtSubMask3.Text = "255"
        txtSubMask4.Text = "0"
        chkUseNewIpPrefix.Checked = False
        chkUseNewSubnetMask.Checked = False
    End Sub

    'Main button click event, execues other functions to complete desired tasks
    Private Sub btnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecute.Click
        ' PopulateTranslationHash must run before any remap, because TranslateIp reads only
        ' hshIpMapTable.
        txtStatus.BackColor = System.Drawing.Color.White
        txtStatus.AppendText("Building IP Map Table..." + vbCrLf)
        PopulateTranslationHash()
        txtStatus.AppendText("[OK]" + vbCrLf)

        ' Each remap runs only when its box is checked; the boxes can be enabled only by
        ' CheckServices finding the service.
        If (chkDoIISWWW.Checked = True) Then
            txtStatus.AppendText("Remapping IIS WWW Headers..." + vbCrLf)
            RemapIISWWWHeaders()
        End If
        If (chkDoIISFTP.Checked = True) Then
            txtStatus.AppendText("Remapping IIS FTP Headers..." + vbCrLf)
            RemapIISFTPHeaders()
        End If
        If (chkDoIISSMTP.Checked = True) Then
            txtStatus.AppendText("Remapping IIS SMTP Headers..." + vbCrLf)
            RemapIISSMTPHeaders()
        End If
        If (chkDoImail.Checked = True) Then
            txtStatus.AppendText("Remapping Imail Binding Data..." + vbCrLf)
            RemapImailData()
        End If
        ReportIpChanges()
        MsgBox("All Tasks Completed...Please Check Status Log for Details", , "Tasks Complete")

        'Toggle between execute and revert
        txtStatus.Enabled = True
        txtStatus.ReadOnly = True
        ' The caption is flipped only after every task finishes, so the next click builds the
        ' reverse map.
        If (btnExecute.Text = "Execute") Then
            btnExecute.Text = "Revert"
        Else
            btnExecute.Text = "Execute"
        End If
    End Sub

    'Restrict textbox values to numbers and punction. Advance to next cell if punctuation is entered
    Private Sub txtNewIp1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNewIp1.KeyPress
        ' Digits are typed as normal. A punctuation key such as '.' moves focus to the second
        ' prefix box without being typed. Every other key, including control keys such as
        ' Backspace, is discarded.
        If Char.IsNumber(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsPunctuation(e.KeyChar) Then
            txtNewIp2.Focus()
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    'Restrict textbox values to numbers and punction. Advance to next cell if punctuation is entered
    Private Sub txtNewIp2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNewIp2.KeyPress
        ' Same filter as the first box; punctuation moves focus to the third prefix box.
        If Char.IsNumber(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsPunctuation(e.KeyChar) Then
            txtNewIp3.Focus()
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    'Restrict textbox values to numbers and punction. Advance to next cell if punctuation is entered
    Private Sub txtNewIp3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNewIp3.KeyPress
        ' Punctuation sends a Tab instead of setting focus directly, so focus moves to whichever
        ' control follows in the tab order.
        If Char.IsNumber(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsPunctuation(e.KeyChar) Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    'Restrict textbox values to numbers and punction. Advance to next cell if punctuation is entered
    Private Sub txtSubMask1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSubMask1.KeyPress
        ' Digits pass through; punctuation moves to the second mask box; all other keys are
        ' swallowed.
        If Char.IsNumber(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsPunctuation(e.KeyChar) Then
            txtSubMask2.Focus()
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    'Restrict textbox values to numbers and punction. Advance to next cell if punctuation is entered
    Private Sub txtSubMask2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSubMask2.KeyPress
        ' Same filter as the first mask box; punctuation moves to the third mask box.
        If Char.IsNumber(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsPunctuation(e.KeyChar) Then
            txtSubMask3.Focus()
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    'Restrict textbox values to numbers and punction. Advance to next cell if punctuation is entered
    Private Sub txtSubMask3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSubMask3.KeyPress
        ' Punctuation sends a Tab, so the next control depends on the form's tab order.
        If Char.IsNumber(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsPunctuation(e.KeyChar) Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

    'Restrict textbox values to numbers and punction. Advance to next cell if punctuation is entered
    Private Sub txtSubMask4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSubMask4.KeyPress
        ' Last mask box: digits pass through, punctuation tabs onward, and any other key is
        ' discarded.
        If Char.IsNumber(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsPunctuation(e.KeyChar) Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
            e.Handled = True
        Else
            e.Handled = True
        End If
    End Sub

#End Region

End Class
