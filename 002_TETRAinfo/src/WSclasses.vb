''' <summary>
''' Parses one WebSocket frame held in a string and defines plain record classes for radio,
''' position, SDS, status and call data, each tagged by a fixed type string. WSSMsgClass does all
''' its work in its constructor. It reads the FIN bit and opcode, then the payload length in its
''' short or extended form, then the optional four-byte mask. Finally it unmasks the payload and
''' decodes it as UTF-8 into Text, with Type set to -1 for empty, short or incomplete input.
''' </summary>
Public Class WSSMsgClass
    Public Text As String = ""
    Public Type As Integer = 1
    Public Fin As Boolean = True
    Public DataLen As ULong = 0
    Public PacketLen As ULong = 99990

    Public Sub New(ByVal Msg As String)
        If Msg.Length = 0 Then
            Text = ""
            Type = -1
            Exit Sub
        End If
        ' The string is turned back into bytes with the system default encoding, so the frame
        ' bytes must have been put into it by the matching decoding for the header to survive.
        Dim Message() As Byte = System.Text.Encoding.Default.GetBytes(Msg.ToCharArray)
        If Message.Length < 2 Then
            Type = -1
            Exit Sub
        End If
        If (Message(0) And &H80) = &H80 Then Fin = True Else Fin = False
        Type = Message(0) And &HF
        Dim LenByte As Byte = Message(1)
        Dim Mask As Boolean = False
        Dim LenBits As Integer = LenByte And &H7F
        If (LenByte And &H80) = &H80 Then Mask = True
        DataLen = LenBits
        Dim Pointer As Integer = 2
        ' A 7-bit length of 126 means the next two bytes hold the length, high byte first: 0x01
        ' 0x00 gives 256, and the mask or payload starts at byte 4.
        If LenBits = 126 Then
            If Message.Length < 4 Then
                Type = -1
                Exit Sub
            End If
            DataLen = Message(2) * &H100 + Message(3)
            Pointer = 4
        ElseIf LenBits = 127 Then
            If Message.Length < 10 Then
                Type = -1
                Exit Sub
            End If
            ' For 127 the length field spans bytes 2 to 9, but only bytes 6 to 9, the low 32 bits,
            ' are read.
            DataLen = CULng(Message(6)) * &H1000000UL + CULng(Message(7)) * &H10000UL + CULng(Message(8)) * &H100UL + CULng(Message(9))
            Pointer = 10
        End If
        If Mask AndAlso Message.Length < Pointer + 4 Then
            Type = -1
            Exit Sub
        End If
        ' There are always four keys, all zero when unmasked, so the XOR below leaves the payload
        ' unchanged.
        Dim MaskKeys As New List(Of Byte)
        For x = Pointer To Pointer + 3
            If Mask Then
                MaskKeys.Add(Message(x))
            Else
                MaskKeys.Add(0)
            End If
        Next

        Dim MaskedContent As Integer = Pointer + 4
        If Mask = False Then MaskedContent = Pointer
        ' For example, header 0x81 0x85 gives FIN, opcode 1, mask set and length 5. The keys are
        ' bytes 2 to 5, the payload starts at 6, and PacketLen is 11.
        PacketLen = DataLen + MaskedContent

        ' PacketLen is set before this check, so an incomplete frame still reports how many bytes
        ' it needs.
        If Message.Length - MaskedContent < DataLen Then
            Type = -1
            Exit Sub
        End If

        ' A zero length gives an empty array, the loop does not run, and Text ends up empty.
        Dim TextMsg(CInt(DataLen) - 1) As Byte
        Dim y As Integer = 0
        Dim m As Integer = 0
        For y = MaskedContent To CInt(PacketLen) - 1
            Dim MK As Byte = MaskKeys(m Mod 4)
            Dim DB As Byte = Message(y)
            TextMsg(m) = DB Xor MK
            m += 1
        Next

        Text = System.Text.Encoding.UTF8.GetString(TextMsg)
    End Sub
End Class

Public Class WSdev
    Public type As String = "radio"
    Public radioID As Integer = 0
    Public radioName As String = ""
    Public active As Integer = 0
    Public vendor As String = ""
    Public model As String = ""
    Public serial As String = ""
    Public swVersion As String = ""
    Public ISSI As String = ""
    Public OPTA As String = ""
    Public mode As Integer = -1
    Public GSSI As String = ""
    Public GSSIname As String = ""
    Public RSSI As Integer = 99
    Public cellID As Integer = 0
    Public cellName As String = ""
    Public volume As Integer = -1
    Public ts As DateTime = Now
    Public enaLIP As Boolean = False
    Public enaSDSRC As Boolean = False
    Public enaHMD As Boolean = False
    Public colForeground As String = "#000000"
    Public colBackground As String = "#FFFFFF"
End Class

Public Class WSpos
    Public type As String = "pos"
    Public srcSSI As String = ""
    Public srcName As String = ""
    Public Lat As Double
    Public Lon As Double
    Public Alt As Double
    Public FixQual As Integer = 0
    Public ts As DateTime = Now
End Class

Public Class WSsds
    Public type As String = "sds"
    Public destSSI As String = ""
    Public destName As String = ""
    Public srcSSI As String = ""
    Public srcName As String = ""
    Public ProtocolID As Integer = 0
    Public text As String = ""
    Public ts As DateTime = Now
    Public radioID As Integer = 1
    Public radioName As String = ""
End Class

Public Class WSstatus
    Public type As String = "status"
    Public status As String = ""
    Public statusCode As String = ""
    Public statusText As String = ""
    Public destSSI As String = ""
    Public destName As String = ""
    Public srcSSI As String = ""
    Public srcName As String = ""
    Public ts As DateTime = Now
    Public radioID As Integer = 1
    Public radioName As String = ""
End Class

''' <summary>
''' tsStart takes the creation time, while tsEnd has no initializer and stays at DateTime's default
''' until it is set.
''' </summary>
Public Class WScall
    Public type As String = "call"
    Public ID As String = ""
    Public destSSI As String = ""
    Public destName As String = ""
    Public srcSSI As String = ""
    Public srcName As String = ""
    Public srcOPTA As String = ""
    Public tsStart As DateTime = Now
    Public tsEnd As DateTime
    Public radioID As Integer = 1
    Public radioName As String = ""
    Public callType As Integer = 1
    Public priority As Short = 0
End Class
