Imports Audio_Test2

Public Class WSSMsgClassTests
    Private Shared Function Text(ByVal b() As Byte) As String
        ' The constructor under test takes a String, so the frame bytes are turned into one with
        ' the process's default encoding.
        Return System.Text.Encoding.Default.GetString(b)
    End Function

    <Fact>
    Sub UnmaskedMaskedAndSixteenBitFramesAreParsed()
        ' 0x82 is a final binary frame, and 3 is the unmasked payload length. The trailing 0x81
        ' lies outside the frame, so PacketLen is 2 header bytes + 3 = 5.
        Dim plain As New WSSMsgClass(Text({&H82, 3, 1, 200, 3, &H81}))
        Assert.Equal(2, plain.Type)
        Assert.Equal({CByte(1), CByte(200), CByte(3)}, plain.Data)
        Assert.Equal(5UL, plain.PacketLen)

        ' 0x81 is a final text frame. 0x82 sets the mask bit with length 2, the key is 1,2,3,4,
        ' and each payload byte is XORed with its key byte. PacketLen is 2 + 4 + 2 = 8.
        Dim masked As New WSSMsgClass(Text({&H81, &H82, 1, 2, 3, 4, AscW("h"c) Xor 1, AscW("i"c) Xor 2}))
        Assert.Equal("hi", masked.Text)
        Assert.Equal(8UL, masked.PacketLen)

        Dim payload(299) As Byte
        payload(299) = 7
        ' Length 126 means a 16-bit big-endian length follows: 1 * 256 + 44 = 300. PacketLen is 4
        ' + 300.
        Dim long16 As New WSSMsgClass(Text(New Byte() {&H82, 126, 1, 44}.Concat(payload).ToArray))
        Assert.Equal(300UL, long16.DataLen)
        Assert.Equal(7, long16.Data(299))
        Assert.Equal(304UL, long16.PacketLen)
    End Sub

    <Fact>
    Sub TruncatedInputGivesTypeMinusOne()
        Assert.Equal(-1, New WSSMsgClass("").Type)
        ' Only the first header byte has arrived.
        Assert.Equal(-1, New WSSMsgClass(Text({&H82})).Type)
        ' The 16-bit length has only one of its two bytes.
        Assert.Equal(-1, New WSSMsgClass(Text({&H82, 126, 1})).Type)
        ' Length 127 needs 8 length bytes, and only 5 are present.
        Assert.Equal(-1, New WSSMsgClass(Text({&H82, 127, 0, 0, 0, 0, 0})).Type)
        ' The frame announces 5 payload bytes but carries 2, so Data stays Nothing as well.
        Dim cut As New WSSMsgClass(Text({&H82, 5, 1, 2}))
        Assert.Equal(-1, cut.Type)
        Assert.Null(cut.Data)
        ' A masked header whose key has not fully arrived.
        Assert.Equal(-1, New WSSMsgClass(Text({&H81, &H85, 1, 2})).Type)
    End Sub

    <Fact>
    Sub TruncatedBytesGiveTypeMinusOne()
        ' The same truncated inputs go through the byte-array constructor.
        For Each b As Byte() In {New Byte() {&H82}, New Byte() {&H82, 126, 1}, New Byte() {&H82, 127, 0, 0, 0, 0, 0}, New Byte() {&H81, &H85, 1, 2}}
            Dim m As New WSSMsgClass(b)
            Assert.Equal(-1, m.Type)
            Assert.Null(m.Data)
        Next
        Assert.Equal({CByte(1), CByte(200)}, New WSSMsgClass(New Byte() {&H82, &H82, 0, 0, 0, 0, 1, 200}).Data)
    End Sub

    <Fact>
    Sub DecompressUndoesCompress()
        Dim audio(1599) As Byte
        For i As Integer = 0 To audio.Length - 1
            ' A slow sine around 128 with amplitude 60 gives smooth audio that Compress can
            ' shrink.
            audio(i) = CByte(128 + 60 * Math.Sin(i / 5))
        Next
        Dim packed As Byte() = Form1.Compress(audio)
        Assert.True(packed.Length < audio.Length)
        ' The round trip must be lossless, byte for byte.
        Assert.Equal(audio, Form1.Decompress(packed))
    End Sub
End Class
