<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Opens frmMain as the program does, with a WMI repository and an IIS metabase of the test's own.
Friend Class FormHarness
    Implements IDisposable

    Public ReadOnly Form As frmMain
    Public ReadOnly Metabase As String = Path.GetTempFileName()
    Private ReadOnly repository As String = Path.GetTempFileName()

    Public Sub New(ParamArray services As String())
        File.WriteAllText(repository, "<repository>" & String.Concat(services.Select(Function(caption) "<Win32_Service Caption=""" & caption & """ />")) &
                          "<Win32_OperatingSystem Caption=""Test Server Edition"" /></repository>")
        Environment.SetEnvironmentVariable("WMI_REPOSITORY", repository)
        Environment.SetEnvironmentVariable("IIS_METABASE", Metabase)
        Form = New frmMain()
        Form.Show()
        Application.DoEvents()
    End Sub

    Public Function Control(Of T As Control)(ByVal name As String) As T
        Return CType(Form.Controls.Find(name, True).Single(), T)
    End Function

    Public ReadOnly Property IpMap As DataTable
        Get
            Return CType(Control(Of DataGrid)("dgrdIpMap").DataSource, DataSet).Tables("IpMapInfo")
        End Get
    End Property

    Public ReadOnly Property PublicIp As String
        Get
            Return CStr(IpMap.Rows(0)("Public Ip"))
        End Get
    End Property

    Public ReadOnly Property NatIp As String
        Get
            Return CStr(IpMap.Rows(0)("NAT Ip"))
        End Get
    End Property

    Public ReadOnly Property Status As String
        Get
            Return Control(Of TextBox)("txtStatus").Text
        End Get
    End Property

    ' Ticks the named boxes and clicks Execute (or Revert), closing the Tasks Complete box that it shows.
    Public Sub Run(ParamArray boxes As String())
        For Each box As String In boxes
            Control(Of CheckBox)(box).Checked = True
        Next
        Using closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(open) open.Text = "Tasks Complete").ToList().ForEach(Sub(box) box.Close())
            closer.Start()
            Control(Of Button)("btnExecute").PerformClick()
        End Using
    End Sub

    ' Runs the message loop as Application.Run does for a moment; DoEvents skips dialog keys such as TAB.
    Public Sub Pump()
        Using context As New ApplicationContext(), stopper As New Timer With {.Interval = 300}
            AddHandler stopper.Tick, Sub() context.ExitThread()
            stopper.Start()
            Application.Run(context)
        End Using
    End Sub

    ' Waits until the window manager has made the form the active window, as SendKeys types into that window.
    Public Sub WaitUntilActive()
        Dim deadline As Date = Date.Now.AddSeconds(10)
        Do Until System.Windows.Forms.Form.ActiveForm Is Form OrElse Date.Now > deadline
            Form.Activate()
            Pump()
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        File.Delete(Metabase)
        File.Delete(repository)
    End Sub
End Class
