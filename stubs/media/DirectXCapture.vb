' Stand-in for the DirectX.Capture library (DirectShow cameras and microphones): it presents one
' test camera and one test microphone, which the ffmpeg stand-in turns into lavfi test sources.
Imports System.Collections.Generic
Imports System.Windows.Forms

Namespace DirectX.Capture

    Public Class Filter
        Public ReadOnly Name As String
        Public ReadOnly MonikerString As String
        ' The frame sizes the device offers, "WxH".
        Friend ReadOnly Sizes As String()

        Friend Sub New(name As String, monikerString As String, ParamArray sizes As String())
            Me.Name = name
            Me.MonikerString = monikerString
            Me.Sizes = sizes
        End Sub
    End Class

    Public Class FilterCollection
        Private ReadOnly devices As List(Of Filter)

        Friend Sub New(ParamArray devices As Filter())
            Me.devices = New List(Of Filter)(devices)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return devices.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Filter
            Get
                Return devices(index)
            End Get
        End Property
    End Class

    Public Class Filters
        Public ReadOnly VideoInputDevices As New FilterCollection(New Filter("Test Camera", "@device:test:camera", "640x480", "352x288", "1280x720"))
        Public ReadOnly AudioInputDevices As New FilterCollection(New Filter("Test Microphone", "@device:test:microphone"))
    End Class

    ''' <summary>
    ''' Opens a camera (and a microphone) for preview. The test camera's preview is a plain black
    ''' surface in the preview window.
    ''' </summary>
    Public Class Capture
        Implements IDisposable

        Private _previewWindow As Control

        Public Sub New(videoDevice As Filter, audioDevice As Filter)
            If videoDevice Is Nothing AndAlso audioDevice Is Nothing Then Throw New ArgumentException("No device to capture from")
        End Sub

        Public Property PreviewWindow As Control
            Get
                Return _previewWindow
            End Get
            Set(value As Control)
                _previewWindow = value
                If value IsNot Nothing Then value.BackColor = Drawing.Color.Black
            End Set
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            _previewWindow = Nothing
        End Sub
    End Class

End Namespace

Namespace FindWebcamResolution

    ''' <summary>
    ''' Stand-in for the webcam size finder: lists the sizes that the named camera offers.
    ''' </summary>
    Public Class FindResolution
        Public Shared trace As String = ""

        Public Shared Function GetAllAvailableResolution(deviceName As String) As List(Of String)
            Dim cameras = New DirectX.Capture.Filters().VideoInputDevices
            For i As Integer = 0 To cameras.Count - 1
                If cameras(i).Name = deviceName Then
                    trace = deviceName & ": " & String.Join(" ", cameras(i).Sizes)
                    Return New List(Of String)(cameras(i).Sizes)
                End If
            Next
            trace = deviceName & ": no such camera"
            Return New List(Of String)
        End Function
    End Class

End Namespace
