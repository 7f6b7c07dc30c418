' Stand-in for Baumer's GAPI camera SDK (the BGAPI .NET assembly: EntryPoint, System, Camera,
' Image), which no package registry serves.
' It has one system with at most one camera. The camera is there while the environment variable
' STUB_CAMERA_IMAGE names a picture file (the same variable as the Teli and pylon stand-ins); with
' the variable unset, or its file missing, the system counts no camera and a camera made before
' fails to open. Every frame is that picture, read anew, so a changed file gives the next frame.
' A frame is packed row after row from the top, without padding, in the one pixel format the
' caller sets: BGR8 (35127317 = &H02180015, 3 bytes B, G, R per pixel, what Format24bppRgb with
' stride width * 3 reads). Frame size is the picture's.
' A trigger, when set, fires at each getImage: the stand-in has no trigger line of its own.
' Return codes as the callers test them: 1 success; -1 failed, -2 not open, -3 no frame (timeout),
' -4 already done (the image is already queued), -5 invalid parameter.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace BGAPI

    Friend Module ResultCode
        Friend Const Ok As Integer = 1
        Friend Const Failed As Integer = -1
        Friend Const NotOpen As Integer = -2
        Friend Const Timeout As Integer = -3
        Friend Const AlreadyDone As Integer = -4
        Friend Const InvalidParameter As Integer = -5

        Friend Const PixelFormatBgr8 As Integer = &H2180015

        ''' <summary>
        ''' The picture the camera delivers, or Nothing while there is no camera.
        ''' </summary>
        Friend Function CameraPicture() As String
            Dim path As String = Environment.GetEnvironmentVariable("STUB_CAMERA_IMAGE")
            If String.IsNullOrEmpty(path) OrElse Not File.Exists(path) Then Return Nothing
            Return path
        End Function
    End Module

    Public Module EntryPoint

        ''' <summary>
        ''' There is one system (the camera interface), camera or not.
        ''' </summary>
        Public Function countSystems(ByRef count As Integer) As Integer
            count = 1
            Return Ok
        End Function

        Public Function createSystem(ByVal index As Integer, ByRef gapiSystem As System) As Integer
            If index <> 0 Then Return InvalidParameter
            gapiSystem = New System
            Return Ok
        End Function

        Public Function createImage(ByRef image As Image) As Integer
            image = New Image
            Return Ok
        End Function

        Public Function releaseImage(ByVal image As Image) As Integer
            If image Is Nothing OrElse image.Released Then Return InvalidParameter
            image.Release()
            Return Ok
        End Function

    End Module

    Public Class System
        Private isOpen As Boolean
        Private ReadOnly cameras As New List(Of Camera)

        Public Function open() As Integer
            If isOpen Then Return AlreadyDone
            isOpen = True
            Return Ok
        End Function

        ''' <summary>
        ''' Closes the system and every camera made on it.
        ''' </summary>
        Public Function release() As Integer
            If Not isOpen Then Return NotOpen
            For Each cam As Camera In cameras
                cam.Close()
            Next
            cameras.Clear()
            isOpen = False
            Return Ok
        End Function

        Public Function countCameras(ByRef count As Integer) As Integer
            If Not isOpen Then Return NotOpen
            If CameraPicture() Is Nothing Then
                count = 0
            Else
                count = 1
            End If
            Return Ok
        End Function

        Public Function createCamera(ByVal index As Integer, ByRef camera As Camera) As Integer
            Dim count As Integer
            Dim ret As Integer = countCameras(count)
            If ret <> Ok Then Return ret
            If index < 0 OrElse index >= count Then Return InvalidParameter
            camera = New Camera(CameraPicture())
            cameras.Add(camera)
            Return Ok
        End Function

        Public Function releaseCamera(ByVal camera As Camera) As Integer
            If camera Is Nothing OrElse Not cameras.Contains(camera) Then Return InvalidParameter
            camera.Close()
            cameras.Remove(camera)
            Return Ok
        End Function
    End Class

    Public Class Camera
        Private ReadOnly picturePath As String
        Private isOpen As Boolean
        Private started As Boolean
        Private polling As Boolean
        ' The image setImage gave for the next frame, and the one filled last.
        Private queued As Image
        Private lastFilled As Image

        Friend Sub New(ByVal picturePath As String)
            Me.picturePath = picturePath
        End Sub

        ''' <summary>
        ''' Fails when the picture is gone, as a camera unplugged since it was counted.
        ''' </summary>
        Public Function open() As Integer
            If isOpen Then Return AlreadyDone
            If Not File.Exists(picturePath) Then Return Failed
            isOpen = True
            Return Ok
        End Function

        Friend Sub Close()
            isOpen = False
            started = False
            queued = Nothing
            lastFilled = Nothing
        End Sub

        ''' <summary>
        ''' The callers read no field of the state or the info; this answers whether the camera can
        ''' be asked at all.
        ''' </summary>
        Public Function getDeviceInformation(ByRef state As BGAPI_FeatureState, ByRef info As BGAPIX_CameraInfo) As Integer
            If state Is Nothing OrElse info Is Nothing Then Return InvalidParameter
            If Not File.Exists(picturePath) Then Return Failed
            Return Ok
        End Function

        Public Function setImagePolling(ByVal enable As Boolean) As Integer
            If Not isOpen Then Return NotOpen
            polling = enable
            Return Ok
        End Function

        ''' <summary>
        ''' Queues image for the next frame. Queuing it again before getImage took it is already done.
        ''' </summary>
        Public Function setImage(ByVal image As Image) As Integer
            If Not isOpen Then Return NotOpen
            If image Is Nothing OrElse image.Released Then Return InvalidParameter
            If queued Is image Then Return AlreadyDone
            queued = image
            Return Ok
        End Function

        Public Function setPixelFormat(ByVal format As Integer) As Integer
            If Not isOpen Then Return NotOpen
            If started Then Return Failed
            If format <> PixelFormatBgr8 Then Return InvalidParameter
            Return Ok
        End Function

        Public Function setStart(ByVal start As Boolean) As Integer
            If Not isOpen Then Return NotOpen
            started = start
            Return Ok
        End Function

        Public Function setTrigger(ByVal enable As Boolean) As Integer
            If Not isOpen Then Return NotOpen
            Return Ok
        End Function

        Public Function getTrigger(ByRef state As BGAPI_FeatureState) As Integer
            If Not isOpen Then Return NotOpen
            If state Is Nothing Then Return InvalidParameter
            Return Ok
        End Function

        ''' <summary>
        ''' Fills the queued image with a new frame. With no image queued since the last frame, the
        ''' image filled last is handed back again.
        ''' </summary>
        Public Function getImage(ByRef image As Image, ByVal timeout As Integer) As Integer
            If Not isOpen Then Return NotOpen
            If Not started OrElse Not polling Then Return Failed
            If queued Is Nothing Then
                If lastFilled Is Nothing Then Return Timeout
                image = lastFilled
                Return Ok
            End If
            If Not queued.Fill(picturePath) Then Return Timeout
            image = queued
            lastFilled = queued
            queued = Nothing
            Return Ok
        End Function
    End Class

    Public Class Image
        Private buffer As IntPtr = IntPtr.Zero
        Private bufferSize As Integer
        Friend Released As Boolean

        ''' <summary>
        ''' Gives the address of the frame's pixels. The memory stays the image's until it is released.
        ''' </summary>
        Public Function [get](ByRef pixels As IntPtr) As Integer
            If Released OrElse buffer = IntPtr.Zero Then
                pixels = IntPtr.Zero
                Return Failed
            End If
            pixels = buffer
            Return Ok
        End Function

        ''' <summary>
        ''' Reads the picture and packs it into this image as BGR8. False when the picture cannot be
        ''' read.
        ''' </summary>
        Friend Function Fill(ByVal path As String) As Boolean
            Dim data As Byte()
            Try
                data = File.ReadAllBytes(path)
            Catch ex As Exception
                Return False
            End Try

            Try
                Using ms As New MemoryStream(data), picture As New Bitmap(ms)
                    Dim w As Integer = picture.Width
                    Dim h As Integer = picture.Height
                    Using frame As New Bitmap(w, h, PixelFormat.Format24bppRgb)
                        ' Pixel for pixel: no scaling, blending or half-pixel shift.
                        Using g As Graphics = Graphics.FromImage(frame)
                            g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
                            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                            g.DrawImage(picture, New Rectangle(0, 0, w, h), 0, 0, w, h, GraphicsUnit.Pixel)
                        End Using
                        Dim bd As BitmapData = frame.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
                        Try
                            Dim row(w * 3 - 1) As Byte
                            Allocate(w * h * 3)
                            For y As Integer = 0 To h - 1
                                Marshal.Copy(IntPtr.Add(bd.Scan0, y * bd.Stride), row, 0, row.Length)
                                Marshal.Copy(row, 0, IntPtr.Add(buffer, y * row.Length), row.Length)
                            Next
                        Finally
                            frame.UnlockBits(bd)
                        End Try
                    End Using
                End Using
            Catch ex As ArgumentException
                ' Not a picture GDI+ can read.
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Keeps the memory when the frame size stays, as a camera fills the same buffer again.
        ''' </summary>
        Private Sub Allocate(ByVal size As Integer)
            If size = bufferSize Then Exit Sub
            If buffer <> IntPtr.Zero Then Marshal.FreeHGlobal(buffer)
            buffer = Marshal.AllocHGlobal(size)
            bufferSize = size
        End Sub

        Friend Sub Release()
            If buffer <> IntPtr.Zero Then Marshal.FreeHGlobal(buffer)
            buffer = IntPtr.Zero
            bufferSize = 0
            Released = True
        End Sub
    End Class

    ''' <summary>
    ''' Passed to getDeviceInformation and getTrigger; the callers read none of its fields.
    ''' </summary>
    Public Class BGAPI_FeatureState
    End Class

    ''' <summary>
    ''' Passed to getDeviceInformation; the callers read none of its fields.
    ''' </summary>
    Public Class BGAPIX_CameraInfo
    End Class

End Namespace
