Imports System.Runtime.InteropServices.ComTypes
Imports EasyInspector.DirectShowDefine

''' <summary>
''' Lists the video input devices. Start builds a new filter graph and fills Cmb_Device; choosing
''' a device adds its filter to the graph and finds its capture pin (Filter, Pin).
''' </summary>
Public Class Dlg_CaptureDevice

    ''' <summary>
    ''' Start replaces Graph each time it is called. Filter and Pin belong to the device currently
    ''' selected and are reset on each selection.
    ''' </summary>
    Friend Graph As IGraphBuilder
    Friend Filter As IBaseFilter
    ''' <summary>
    ''' Nothing until a device is chosen and FindPin succeeds.
    ''' </summary>
    Friend Pin As IPin

    Private Builder As ICaptureGraphBuilder2
    ' One moniker per entry of Cmb_Device, in the same order.
    Private Devices As New List(Of IMoniker)

    Public Sub Start()
        Dim devEnum As ICreateDevEnum
        Dim monikers As IEnumMoniker = Nothing
        Dim moniker(0) As IMoniker
        Dim hr As Integer

        Cmb_Device.Items.Clear()
        Devices.Clear()
        Filter = Nothing
        Pin = Nothing

        Graph = DirectCast(New FilterGraph, IGraphBuilder)
        Builder = DirectCast(New CaptureGraphBuilder2, ICaptureGraphBuilder2)
        hr = Builder.SetFiltergraph(Graph)
        If hr < 0 Then Throw New DirectShowUtility.DirectShowException(hr, "Capture graph not built.")

        devEnum = DirectCast(New SystemDeviceEnum, ICreateDevEnum)
        ' S_FALSE and no enumerator when no video input device is present.
        hr = devEnum.CreateClassEnumerator(New Guid(GUIDString.Category.CLSID_VideoInputDeviceCategory), monikers, 0)
        ' With no device, S_FALSE ends Start here, so the list stays empty and Filter and Pin stay
        ' Nothing.
        If hr <> S_OK Then Return

        ' Each Next fetches one moniker into moniker(0). The loop stops at the first result other
        ' than S_OK, including S_FALSE at the end of the list.
        While monikers.Next(1, moniker, IntPtr.Zero) = S_OK
            Devices.Add(moniker(0))
            Cmb_Device.Items.Add(FriendlyName(moniker(0)))
        End While

        ' Setting SelectedIndex raises SelectedIndexChanged, so the first device is added to the
        ' graph right away.
        If Cmb_Device.Items.Count > 0 Then Cmb_Device.SelectedIndex = 0
    End Sub

    Private Function FriendlyName(ByVal moniker As IMoniker) As String
        Dim bag As Object = Nothing
        Dim name As Object = Nothing
        moniker.BindToStorage(Nothing, Nothing, GetType(IPropertyBag).GUID, bag)
        ' Returns an empty name when the property bag has no FriendlyName entry.
        If DirectCast(bag, IPropertyBag).Read("FriendlyName", name, IntPtr.Zero) <> S_OK Then Return ""
        Return CStr(name)
    End Function

    Private Sub Cmb_Device_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb_Device.SelectedIndexChanged
        Dim hr As Integer
        Dim source As Object = Nothing

        ' SelectedIndex is -1 after the list is cleared, and there is no device to bind then.
        If Cmb_Device.SelectedIndex < 0 Then Return
        ' The previous device filter is removed first, so the graph keeps only one capture filter.
        If Filter IsNot Nothing Then Graph.RemoveFilter(Filter)
        Filter = Nothing
        Pin = Nothing

        ' Devices and Cmb_Device.Items are filled in the same order, so the selected index picks
        ' the matching moniker.
        Devices(Cmb_Device.SelectedIndex).BindToObject(Nothing, Nothing, GetType(IBaseFilter).GUID, source)
        Filter = DirectCast(source, IBaseFilter)
        hr = Graph.AddFilter(Filter, Cmb_Device.Text)
        If hr < 0 Then Throw New DirectShowUtility.DirectShowException(hr, "Capture device not added to the graph.")

        ' Takes the first video capture output pin of the filter, whether or not it is already
        ' connected.
        hr = Builder.FindPin(Filter, PINDIR_OUTPUT, New Guid(GUIDString.Category.PIN_CATEGORY_CAPTURE), New Guid(GUIDString.MediaType.MEDIATYPE_Video), False, 0, Pin)
        If hr < 0 Then Throw New DirectShowUtility.DirectShowException(hr, "Capture pin not found.")
    End Sub

End Class
