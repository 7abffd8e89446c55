' Stand-in for the WebcamControl library's Webcam control, which drives a real camera. It emulates
' none: capturing and recording only set their flags, and StopRecording leaves a small placeholder
' file where the video would be, so that the steps after a recording find a file.
Imports System.Windows

Namespace WebcamControl

    Public Enum VideoFormat
        WMV
    End Enum

    Public Class Webcam
        Inherits Controls.Control

        Public Shared ReadOnly VideoDeviceProperty As DependencyProperty =
            DependencyProperty.Register("VideoDevice", GetType(Object), GetType(Webcam))
        Public Shared ReadOnly AudioDeviceProperty As DependencyProperty =
            DependencyProperty.Register("AudioDevice", GetType(Object), GetType(Webcam))

        Public Property VideoDirectory As String
        Public Property ImageDirectory As String
        ''' <summary>Taken relative to VideoDirectory.</summary>
        Public Property VideoFile As String
        Public Property VidFormat As VideoFormat
        Public Property PictureFormat As System.Drawing.Imaging.ImageFormat
        Public ReadOnly Property IsCapturing As Boolean
        Public ReadOnly Property IsRecording As Boolean

        Public Sub StartCapture()
            _IsCapturing = True
        End Sub

        Public Sub StopCapture()
            _IsCapturing = False
        End Sub

        Public Sub StartRecording()
            _IsRecording = True
        End Sub

        Public Sub StopRecording()
            _IsRecording = False
            IO.File.WriteAllText(IO.Path.Combine(VideoDirectory, VideoFile), "placeholder video: no camera is emulated")
        End Sub
    End Class

End Namespace
