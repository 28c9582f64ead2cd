' Stand-in for Managed DirectX's DirectSound (the sound device), which no registry serves. Only the
' members that DirectXHost.vb calls, and Read to look at a buffer. A buffer keeps its data,
' frequency, volume and playing state; nothing is played.
Imports System.Windows.Forms

Namespace Microsoft.DirectX.DirectSound

    Public Enum CooperativeLevel
        Normal = 1
    End Enum

    Public Enum WaveFormatTag As Short
        Pcm = 1
    End Enum

    Public Enum LockFlag
        None = 0
    End Enum

    Public Enum BufferPlayFlags
        Looping = 1
    End Enum

    Public Structure WaveFormat
        Public FormatTag As WaveFormatTag
        Public Channels As Short
        Public SamplesPerSecond As Integer
        Public AverageBytesPerSecond As Integer
        Public BlockAlign As Short
        Public BitsPerSample As Short
    End Structure

    Public Class BufferDescription
        Public Format As WaveFormat
        Public BufferBytes As Integer
        Public ControlFrequency As Boolean
        Public ControlVolume As Boolean
        Public StickyFocus As Boolean
        Public LocateInHardware As Boolean

        Public Sub New(ByVal Format As WaveFormat)
            Me.Format = Format
        End Sub
    End Class

    Public Class Device
        Public Sub SetCooperativeLevel(ByVal Owner As Control, ByVal Level As CooperativeLevel)
        End Sub
    End Class

    Public Structure BufferStatus
        Public Playing As Boolean
    End Structure

    Public Class SecondaryBuffer
        Private ReadOnly Data() As Byte
        Private State As BufferStatus
        Public Frequency As Integer
        Public Volume As Integer

        Public Sub New(ByVal Description As BufferDescription, ByVal Device As Device)
            ReDim Data(Description.BufferBytes - 1)
            Frequency = Description.Format.SamplesPerSecond
        End Sub

        Public ReadOnly Property Status As BufferStatus
            Get
                Return State
            End Get
        End Property

        ''' <summary>
        ''' Copies Source into the buffer from Offset on; it must fit in the buffer.
        ''' </summary>
        Public Sub Write(ByVal Offset As Integer, ByVal Source As Array, ByVal Flags As LockFlag)
            If Offset + Source.Length > Data.Length Then Throw New ArgumentException("The data does not fit in the buffer.")
            Buffer.BlockCopy(Source, 0, Data, Offset, Source.Length)
        End Sub

        Public Function Read(ByVal Offset As Integer, ByVal ReturnedDataType As Type, ByVal Flags As LockFlag, ByVal ParamArray Ranks() As Integer) As Array
            Dim Copy(Ranks(0) - 1) As Byte
            Buffer.BlockCopy(Data, Offset, Copy, 0, Copy.Length)
            Return Copy
        End Function

        Public Sub Play(ByVal Priority As Integer, ByVal Flags As BufferPlayFlags)
            State.Playing = True
        End Sub
    End Class
End Namespace
