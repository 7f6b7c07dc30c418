Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports EasyInspector

' Tests touch FrmMain through My.Forms, whose default instances belong to the thread that made
' them, and through InspectionEngine's Shared state: every test runs on one UI thread, one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program the way Program.Main does, in a fresh copy of the program folder, on one UI
''' thread with its message loop. Message boxes and other modal dialogs are answered with their
''' default button, and their texts are kept in Dialogs.
''' </summary>
Public Module TestApp
    Private uiThread As Thread
    Private invoker As Control
    Public ReadOnly Dialogs As New List(Of String)

    ''' <summary>Runs body on the UI thread and rethrows what it throws.</summary>
    Public Sub Ui(ByVal body As Action)
        If uiThread Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            uiThread = New Thread(Sub() UiLoop(ready))
            uiThread.IsBackground = True
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.Start()
            ready.WaitOne()
        End If
        Dim failure As Exception = Nothing
        invoker.Invoke(Sub()
                           Try
                               body()
                           Catch ex As Exception
                               failure = ex
                           End Try
                       End Sub)
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Sub UiLoop(ByVal ready As ManualResetEvent)
        invoker = New Control()
        invoker.CreateControl()
        Dim closer As New System.Windows.Forms.Timer With {.Interval = 200, .Enabled = True}
        AddHandler closer.Tick, AddressOf AnswerDialogs
        ready.Set()
        Application.Run()
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.Modal AndAlso f.GetType().Assembly Is GetType(Form).Assembly Then
                Dialogs.Add(String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)) & " " & f.Text)
                If f.AcceptButton IsNot Nothing Then f.AcceptButton.PerformClick() Else f.Close()
            End If
        Next
    End Sub

    ''' <summary>Pumps the message loop for ms milliseconds.</summary>
    Public Sub Pump(ByVal ms As Integer)
        Dim until As DateTime = Now.AddMilliseconds(ms)
        Do While Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' A new program folder: a copy of the files the program ships with (the test's bin holds
    ''' them), with the common settings that settingsXml gives, if any.
    ''' </summary>
    Public Function NewAppRoot(Optional ByVal settingsXml As String = Nothing) As String
        Dim bin As String = Path.GetDirectoryName(GetType(TestApp).Assembly.Location)
        Dim root As String = Path.Combine(Path.GetTempPath(), "ei_" & Guid.NewGuid().ToString("N"))
        For Each f As String In Directory.GetFiles(Path.Combine(bin, "SetupFiles"), "*", SearchOption.AllDirectories)
            Dim dst As String = root & f.Substring(bin.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(dst))
            File.Copy(f, dst)
        Next
        For Each f As String In Directory.GetFiles(bin, "*.xml").Concat(Directory.GetFiles(bin, "*.wav"))
            File.Copy(f, Path.Combine(root, Path.GetFileName(f)))
        Next
        If settingsXml IsNot Nothing Then File.WriteAllText(Path.Combine(root, "SetupFiles", "init_com.xml"), settingsXml)
        Return root
    End Function

    ''' <summary>Common settings with always no-camera on, as Settings writes them.</summary>
    Public Function NoCameraSettings() As String
        Return "<?xml version=""1.0""?><KensaPar_Com xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""><always_nocam>true</always_nocam></KensaPar_Com>"
    End Function

    ''' <summary>
    ''' Program.Start in root, then FrmMain shown as Application.Run shows it, its Load run through.
    ''' </summary>
    Public Function StartProgram(ByVal root As String, ParamArray args() As String) As FrmMain
        ' As in a new process: no window, settings or hot-pixel map of an earlier start.
        Dim forms As Object = EasyInspector.My.MyProject.Forms
        For Each p As Reflection.PropertyInfo In forms.GetType().GetProperties()
            If GetType(Form).IsAssignableFrom(p.PropertyType) Then p.SetValue(forms, Nothing)
        Next
        InspectionEngine.CommonParams = Nothing
        InspectionEngine.DefectPixels = Nothing
        Program.Start(root, args)
        Dim main As FrmMain = EasyInspector.My.MyProject.Forms.FrmMain
        main.Show()
        Pump(500)
        Return main
    End Function

    ''' <summary>Closes FrmMain as the user would, then every other form the program left open.</summary>
    Public Sub CloseProgram()
        EasyInspector.My.MyProject.Forms.FrmMain.Close()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            f.Dispose()
        Next
        ' The boards that an edition's start opened, as the program's end releases them.
        DeviceApi.CloseDevice(DeviceInitializer.DeviceHandle)
        Dio464Driver.dio464_CloseDevice(1)
        Pump(200)
    End Sub
End Module
