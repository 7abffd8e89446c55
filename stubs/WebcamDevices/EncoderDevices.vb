' Stand-in for Microsoft Expression Encoder's device list. No device is attached here, so
' FindDevices always gives an empty collection.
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
    End Class

    Public Class EncoderDevices
        Public Shared Function FindDevices(deviceType As EncoderDeviceType) As Collection(Of EncoderDevice)
            Return New Collection(Of EncoderDevice)
        End Function
    End Class

End Namespace
