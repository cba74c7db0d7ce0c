Imports System.IO

Public Class MdlCommonNHTests

    <Fact>
    Public Sub Conversions_BytesAndText()
        ' Multi-byte values come out high byte first.
        Assert.Equal(New Byte() {&H12, &H34}, ToByteArray(&H1234US))
        Assert.Equal(New Byte() {&HFF, 0, &H41}, Append(ToByteArray(CSByte(-1)), ToByteArray("A"c)))
        Assert.Equal(New Byte() {&H3F, &H80, 0, 0}, ToByteArray(1.0F))
        Assert.Equal(New Byte() {0, 0, 0, 1, &HFF, &HFF, &HFF, &HFE}, ToByteArray(New Integer() {1, -2}))
        Assert.Equal(New Byte() {&H61, &H62, 0, &H63, 0, 0}, ToByteArray({"ab", "", "c"}))
        Assert.Equal(New Byte() {&H61, &H62, 0, 0, 0}, ToByteArray({"ab", ""}, Text.Encoding.UTF8, False))
        ' Each byte becomes two uppercase hex digits, separated by spaces; an empty array gives an
        ' empty string.
        Assert.Equal("0A FF", Array2String({&HA, &HFF}))
        Assert.Equal("", Array2String(New Byte() {}))
        ' The arguments are a start index and a count: from index 1, take 2 items.
        Assert.Equal(New Byte() {2, 3}, GetArrayRange({1, 2, 3, 4}, 1, 2))
        Dim lStream As Stream = ByteArrayToStream({7, 8})
        ' The stream is left positioned at its end, so a reader has to rewind it first.
        Assert.Equal({2L, 2L}, {lStream.Position, lStream.Length})
        ' A negative Integer keeps its 32-bit pattern and is not sign-extended, so -1 becomes
        ' FFFFFFFF and not a 64-bit all-ones value.
        Assert.Equal({&HFFFFFFFFUL, &H80000000UL, 5UL}, {GetUInt64(-1), GetUInt64(Integer.MinValue), GetUInt64(5)})
        Assert.Equal("A"c, GetCharFromInt(65))
        Assert.Equal("1-b", MdlCommonNH.Format("{0}-{1}", 1, "b"))
    End Sub

    <Fact>
    Public Sub Crc16_Modbus()
        Dim ltFrame() As Byte = {1, 3, 0, 0, 0, &HA}
        Assert.Equal(&HCDC5US, CalcCRC16(ltFrame))
        ' The CRC is laid out low byte first, the reverse of ToByteArray.
        Assert.Equal(New Byte() {&HC5, &HCD}, UShortToByteArrayCRC(&HCDC5US))
        ' A received frame carries its CRC in its last two bytes, low byte first.
        Dim ltReceived() As Byte = Append(ltFrame, UShortToByteArrayCRC(&HCDC5US))
        ' With True, CalcCRC16 leaves out the two trailing CRC bytes, so its result matches the
        ' CRC the frame carries.
        Assert.Equal(ByteArrayToUShortCRC(ltReceived), CalcCRC16(ltReceived, True))
        ' A frame shorter than two bytes yields 0.
        Assert.Equal(0US, ByteArrayToUShortCRC({1}))
    End Sub

    <Fact>
    Public Sub HexFlags()
        ' "0D" is 13, binary 1101. The flags list the bits from the least significant upward,
        ' padded to 8.
        Assert.Equal({True, False, True, True, False, False, False, False}, Hex2BoolArray("0D"))
        ' The result gives the positions of the set bits: &H234 = 512 + 32 + 16 + 4, so the
        ' positions are 9, 5, 4 and 2, listed in ascending order.
        Assert.Equal({2, 4, 5, 9}, Hex2IntArray("234"))
        Assert.Throws(Of FormatException)(Function() Hex2BoolArray("G"))
    End Sub

    <Fact>
    Public Sub Collections()
        Assert.Equal({1, 2, 3}, Append({1, 2}, {3}))
        ' The result is 3, not 1, even though 1 repeats first. A result of 0 means no duplicate,
        ' which can't be told apart from a real duplicated 0.
        Assert.Equal(3, GetFirstDuplicate({3, 1, 2, 1, 3}))
        Assert.Equal(0, GetFirstDuplicate({1, 2}))
        ' Consecutive and trailing separators yield empty parts, so {1,0,2,0,0} gives [1], [2],
        ' [], [].
        Assert.Equal(New Integer()() {New Integer() {1}, New Integer() {2}, New Integer() {}, New Integer() {}}, MdlCommonNH.Split({1, 0, 2, 0, 0}, 0))
        Dim lSum As Integer
        Execute({1, 2, 3}, Sub(pItem) lSum += pItem)
        Assert.Equal(6, lSum)
        ' Contains is True when any item of the second array is present in the first; an empty
        ' second array gives False.
        Assert.Equal({True, False}, {MdlCommonNH.Contains({1, 2, 3}, {5, 3}), MdlCommonNH.Contains({1}, New Integer() {})})
        ' Order doesn't matter, but the lengths must match: {1} against {1, 1} is False.
        Assert.Equal({True, False, False}, {IsEquals({1, 2}, {2, 1}), IsEquals({1, 2}, {1, 3}), IsEquals({1}, {1, 1})})
        Dim ltDifference() As tDifference(Of Integer) = GetDifference({1, 2}, {2, 3})
        Assert.Equal({"True False 1", "False True 3"}, ltDifference.Select(Function(d) $"{d.PresentDans1} {d.PresentDans2} {d.Value}"))
        Dim lValue As Integer
        VolatileWrite(lValue, 4)
        Assert.Equal(4, VolatileRead(lValue))
    End Sub

    <Fact>
    Public Sub TimeAndNumbers()
        Dim lStart As Long = TickCount
        Sleep(50)
        ' The lower bound of 40 leaves room for timer granularity.
        Assert.InRange(TickCount - lStart, 40L, 5000L)
        ' 90061 = 86400 + 3600 + 60 + 1, which reads as 1 day, 1 hour, 1 minute and 1 second.
        Assert.Equal("1j 01:01:01", SecToHMS(90061))
        ' Both bounds are inclusive.
        Assert.Equal({True, True, False}, {ContainsIn(1, 1, 5), ContainsIn(5, 1, 5), ContainsIn(6, 1, 5)})
        ' The upper bound is exclusive, so Rand(1, 2) can only return 1.
        Assert.Equal(1, Rand(1, 2))
        Assert.Equal({"a", "b"}, {MdlCommonNH.IIF(True, "a", "b"), MdlCommonNH.IIF(False, "a", "b")})
    End Sub

    <Fact>
    Public Sub Log_GoesToTheDailyFileAndTheEvent()
        ' The log file sits next to the assembly and is named after today's date, so it is deleted
        ' first to start empty.
        Dim lFile As String = Path.Combine(Path.GetDirectoryName(GetType(MdlCommonNH).Assembly.Location), $"Log_{Date.Now:yyyy-MM-dd}.txt")
        File.Delete(lFile)
        Dim lMessage As String = Nothing
        Dim lHandler As DglEvtAddLog = Sub(pMessage) lMessage = pMessage
        AddHandler EvtAddLog, lHandler
        AddLog(True, True, "x {0} {1}", 1, 2)
        RemoveHandler EvtAddLog, lHandler
        Assert.EndsWith(" (H) : x 1 2", lMessage)
        Assert.EndsWith(" (H) : x 1 2", File.ReadAllText(lFile).TrimEnd())

        ' A handler that throws is written to the file, between rows of "!".
        lHandler = Sub(pMessage) Throw New InvalidOperationException("handler")
        AddHandler EvtAddLog, lHandler
        AddLog(False, False, "y")
        RemoveHandler EvtAddLog, lHandler
        ' A failing handler's exception is written to the file after a row of 80 "!" followed by
        ' the date.
        Assert.Contains(New String("!"c, 80) & Environment.NewLine & Date.Now.ToString("dd/MM/yyyy"), File.ReadAllText(lFile))
        Assert.Contains("InvalidOperationException: handler", File.ReadAllText(lFile))
    End Sub

    <Fact>
    Public Sub ImagesAndHashes()
        Dim lGray As New Bitmap(1, 1)
        lGray.SetPixel(0, 0, Color.FromArgb(100, 100, 100))
        Assert.Equal(Color.FromArgb(100, 100, 100).ToArgb, CType(Img_GrayScale(lGray), Bitmap).GetPixel(0, 0).ToArgb)
        Dim lRed As New Bitmap(1, 1)
        lRed.SetPixel(0, 0, Color.Red)
        ' A range rather than one value, so the gray level of pure red may round either way.
        Assert.InRange(CType(Img_GrayScale(lRed, True), Bitmap).GetPixel(0, 0).G, CByte(75), CByte(78))

        Dim lBack As New Bitmap(2, 1)
        lBack.SetPixel(0, 0, Color.Red)
        lBack.SetPixel(1, 0, Color.Red)
        Dim lOver As New Bitmap(1, 1)
        lOver.SetPixel(0, 0, Color.Blue)
        Dim lResult As Bitmap = CType(Img_Superpose(lBack, lOver), Bitmap)
        ' The overlay is drawn at the top-left corner; the pixel it doesn't cover keeps the
        ' background's red.
        Assert.Equal({Color.Blue.ToArgb, Color.Red.ToArgb}, {lResult.GetPixel(0, 0).ToArgb, lResult.GetPixel(1, 0).ToArgb})

        ' The expected value is the MD5 digest of "abc" in Base64.
        Assert.Equal("zhRzz4DGs/2o49/ABq3DFQ==", GetMD5String("abc"))
    End Sub
End Class
