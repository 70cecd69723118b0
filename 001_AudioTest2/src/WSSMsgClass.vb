''' <summary>
''' Parses one WebSocket frame (RFC 6455) into its FIN flag, opcode, payload length, total frame
''' length and unmasked payload. Both constructors run the same steps: one takes a string, turned
''' into bytes with Encoding.Default, and the other takes the bytes directly. Each reads the two
''' header bytes, then any extended length, then the four-byte mask key if the mask bit is set, and
''' XORs the payload with that key. Type is set to -1 whenever the input is shorter than the frame
''' it announces, and Data then stays Nothing.
''' </summary>
Public Class WSSMsgClass
    Public Text As String = ""
    Public Data() As Byte
    ''' <summary>
    ''' Overwritten by the low four bits of the first byte, or by -1 when parsing stops.
    ''' </summary>
    Public Type As Integer = 1
    Public Fin As Boolean = True
    Public DataLen As UInt64 = 0 'payload(data) len
    ''' <summary>
    ''' Keeps this value when parsing stops before the header is complete.
    ''' </summary>
    Public PacketLen As UInt64 = 99990 'packet len

    Sub New(ByVal Msg As String)
        If Msg.Length < 2 Then
            Me.Text = ""
            Me.Type = -1
            Exit Sub
        End If
        ' The header is read from these bytes, so the string must encode to the frame's bytes one
        ' for one.
        Dim bData() As Byte = System.Text.Encoding.Default.GetBytes(Msg.ToCharArray)
        'OpData.Bin.FIN.bit0
        If (bData(0) And 128) = 128 Then
            Me.Fin = True
        Else
            Me.Fin = False
        End If
        'OpData.Bin.Type.bit3
        Me.Type = bData(0) And 15
        Dim LenByte As Byte = bData(1)
        'OpData.Bin.PayLen.bit1
        Dim tmpLen As Integer = LenByte And 127
        'OpData.Bin.Masked.bit7
        Dim Mask As Boolean = False
        If (LenByte And 128) = 128 Then
            Mask = True
        End If
        Me.DataLen = tmpLen
        Dim dataPos As Integer = 2

        If tmpLen = 126 Then
            If Msg.Length < 4 Then
                Me.Text = ""
                Me.Type = -1
                Exit Sub
            End If
            'OpData.Bin.Extended.bit2
            Me.DataLen = CInt(bData(2)) * 256 + CInt(bData(3))
            dataPos = 4
        ElseIf tmpLen = 127 Then
            If Msg.Length < 10 Then
                Me.Text = ""
                Me.Type = -1
                Exit Sub
            End If
            'OpData.Bin.Extended.bit8
            Me.DataLen = CInt(bData(6)) * 256 * 256 * 256 + CInt(bData(7)) * 256 * 256 + CInt(bData(8)) * 256 + CInt(bData(9))
            dataPos = 10
        End If

        ' A masked frame needs its four key bytes after the length.
        If Mask And Msg.Length < dataPos + 4 Then
            Me.Text = ""
            Me.Type = -1
            Exit Sub
        End If

        Dim maskData As New List(Of Byte)
        'OpData.Bin.Masks.bit4
        For i As Integer = dataPos To dataPos + 3
            If Mask Then
                maskData.Add(bData(i))
            Else
                maskData.Add(0)
            End If
        Next

        Dim maskShift As Integer = dataPos + 4
        If Not Mask Then
            maskShift = dataPos
        End If

        ' Header plus payload: for a masked 5-byte payload, dataPos is 2, maskShift is 6 and
        ' PacketLen is 11.
        Me.PacketLen = Me.DataLen + maskShift

        ' Here PacketLen, DataLen and Fin keep their parsed values, so an incomplete frame still
        ' reports how many bytes it needs in total.
        If (bData.Length - maskShift) < Me.DataLen Then
            Me.Type = -1
            Exit Sub
        End If


        ' A DataLen of 0 declares an empty array; the loop then does not run and Text is empty.
        Dim Data(CInt(Me.DataLen) - 1) As Byte
        Dim PLPos As Integer = 0
        Dim MaskPos As Integer = 0
        'OpData.Bin.Payload.bit0
        'Decoding algorithm
        For PLPos = maskShift To CInt(Me.PacketLen) - 1
            ' Payload byte i is XORed with key byte i mod 4.
            Dim MaskByte As Byte = maskData.Item(MaskPos Mod 4)
            Dim PayloadByte As Byte = bData(PLPos)
            Data(MaskPos) = PayloadByte Xor MaskByte
            MaskPos += 1
        Next
        ' Always decoded as UTF-8, whatever the opcode; Data keeps the raw unmasked bytes.
        Me.Text = System.Text.Encoding.UTF8.GetString(Data)
        Me.Data = Data
    End Sub

    ''' <summary>
    ''' Parses the same way as the string constructor but reads the given bytes directly. Bytes
    ''' after PacketLen are ignored, so the array may hold further frames.
    ''' </summary>
    Sub New(ByVal bData() As Byte)
        If bData.Length < 2 Then
            Me.Text = ""
            Me.Type = -1
            Exit Sub
        End If
        'OpData.Bin.FIN.bit0
        If (bData(0) And 128) = 128 Then
            Me.Fin = True
        Else
            Me.Fin = False
        End If
        'OpData.Bin.Type.bit3
        Me.Type = bData(0) And 15
        Dim LenByte As Byte = bData(1)
        'OpData.Bin.PayLen.bit1
        Dim tmpLen As Integer = LenByte And 127
        'OpData.Bin.Masked.bit7
        Dim Mask As Boolean = False
        If (LenByte And 128) = 128 Then
            Mask = True
        End If

        Me.DataLen = tmpLen
        Dim dataPos As Integer = 2
        If tmpLen = 126 Then
            If bData.Length < 4 Then
                Me.Text = ""
                Me.Type = -1
                Exit Sub
            End If
            'OpData.Bin.Extended.bit2
            Me.DataLen = CInt(bData(2)) * 256 + CInt(bData(3))
            dataPos = 4
        ElseIf tmpLen = 127 Then
            If bData.Length < 10 Then
                Me.Text = ""
                Me.Type = -1
                Exit Sub
            End If
            'OpData.Bin.Extended.bit8
            Me.DataLen = CInt(bData(6)) * 256 * 256 * 256 + CInt(bData(7)) * 256 * 256 + CInt(bData(8)) * 256 + CInt(bData(9))
            dataPos = 10
        End If

        If Mask And bData.Length < dataPos + 4 Then
            Me.Text = ""
            Me.Type = -1
            Exit Sub
        End If

        Dim maskData As New List(Of Byte)
        'OpData.Bin.Masks.bit4
        For i As Integer = dataPos To dataPos + 3
            If Mask Then
                maskData.Add(bData(i))
            Else
                maskData.Add(0)
            End If
        Next

        Dim maskShift As Integer = dataPos + 4
        If Not Mask Then
            maskShift = dataPos
        End If

        ' A caller can use this value as the offset where a following frame starts.
        Me.PacketLen = Me.DataLen + maskShift

        If (bData.Length - maskShift) < Me.DataLen Then
            Me.Type = -1
            Exit Sub
        End If
        Dim Data(CInt(Me.DataLen) - 1) As Byte
        Dim PLPos As Integer = 0
        Dim MaskPos As Integer = 0
        'OpData.Bin.Payload.bit0
        'Decoding algorithm
        For PLPos = maskShift To CInt(Me.PacketLen) - 1
            Dim MaskByte As Byte = maskData.Item(MaskPos Mod 4)
            Dim PayloadByte As Byte = bData(PLPos)
            Data(MaskPos) = PayloadByte Xor MaskByte
            MaskPos += 1
        Next

        Me.Text = System.Text.Encoding.UTF8.GetString(Data)
        Me.Data = Data
    End Sub
End Class
