' Stand-in for Microsoft Expression Encoder's device list. It stands for one attached webcam:
' FindDevices gives one camera for Video and one microphone for Audio, each named as a stand-in.
Imports System.Collections.ObjectModel

Namespace Microsoft.Expression.Encoder

    Public Class SystemErrorException
        Inherits Exception
    End Class

End Namespace

Namespace Microsoft.Expression.Encoder.Devices

    Public Enum EncoderDeviceType
        Video
        Audio
    End Enum

    Public Class EncoderDevice
        Public ReadOnly Property Name As String

        Friend Sub New(name As String)
            _Name = name
        End Sub
    End Class

    Public Class EncoderDevices
        Public Shared Function FindDevices(deviceType As EncoderDeviceType) As Collection(Of EncoderDevice)
            Dim name As String = If(deviceType = EncoderDeviceType.Video, "Stand-in-Kamera", "Stand-in-Mikrofon")
            Return New Collection(Of EncoderDevice) From {New EncoderDevice(name)}
        End Function
    End Class

End Namespace
