''' <summary>
''' Opens a map file, reads it whole into bytearray, parses its tag index and finds the first "scnr"
''' tag, whose meta gives the count and file offset of a block of 32-byte entries. Choosing an entry
''' number in Combo1 reads three singles and three shorts from that entry into the text boxes, and
''' the save command writes them back in place. The add command appends the old block plus copies at
''' the file's end and repoints the tag's count and pointer to them. The open handler sets the
''' shared state that every entry command relies on: pos, globalamount, mapmagic, position and the
''' tag arrays. X/Y/Z values for the listed entries can also be saved to, and injected from, a
''' separate list file.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Its FileName is the map path that every later read, write and the add command reopen.
    ''' </summary>
    Dim open As New OpenFileDialog
    ''' <summary>
    ''' TagID, TagOffset, TagMetaSize, TagTag and tagnames are parallel arrays indexed by tag
    ''' number, sized and filled by loadtagsfast.
    ''' </summary>
    Dim TagID() As Double
    Dim TagOffset() As Double
    Dim TagMetaSize() As Double
    Dim TagTag() As String
    Dim tagnames() As String
    Dim RealTagOff As Long
    Dim endtagoFf As Long
    Dim tagcount As Long
    Dim realtagcount As Long
    ''' <summary>
    ''' Holds the whole map as read by the open handler, and Load4Hex and load1string read only from
    ''' it; later file writes do not update it.
    ''' </summary>
    Dim bytearray() As Byte
    ''' <summary>
    ''' Index into the tag arrays of the "scnr" tag, so TagOffset(position) is the start of its
    ''' meta.
    ''' </summary>
    Dim position As Long
    ''' <summary>
    ''' Subtracted from a stored pointer to get a file offset, and added back when the add command
    ''' stores a new pointer.
    ''' </summary>
    Dim mapmagic As Long
    Private Function addbytesfast(ByVal offsetdec As Long, ByVal addme As Byte, ByVal amount As Long, ByVal path As String)
        Dim filelength As Long = FileLen(path)
        Dim firstpart(offsetdec - 1) As Byte
        Dim secondpart(filelength - offsetdec) As Byte
        Dim i As Long
        For i = 0 To offsetdec - 1
            firstpart(i) = bytearray(i)
        Next i
        i = 0
        For i = offsetdec To filelength - 1
            secondpart(i - offsetdec) = bytearray(i)
        Next
        i = 0
        Dim writer As New System.IO.BinaryWriter(New System.IO.FileStream(path, System.IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.ReadWrite))
        writer.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        writer.Write(firstpart)
        For i = 0 To amount - 2
            writer.Write(addme)
        Next i
        writer.Write(secondpart)
        writer.BaseStream.Close()
        writer.Close()
    End Function
    Dim this As Long
    Dim that As Long
    Dim pos As Long
    Dim globalamount As Long
    Dim xtemp As String
    Dim ttext As String
    Dim sizetoedit As Long
    ''' <summary>
    ''' Reverses the byte order of a hex number while keeping the digit order within each byte. Each
    ''' 2-digit pair is reversed, the pairs are joined, and the whole string is reversed again:
    ''' "40B00000" gives pairs 40, B0, 00, 00, then "040B0000", then "0000B040". Shorter input is
    ''' first padded to 8 digits, so "7" gives "07000000".
    ''' </summary>
    Private Function Endian(ByVal hexttext As String) As String
        xtemp = Strings.Right("0000000" & hexttext, 8)
        ttext = ""
        Dim n As Long
        For n = 1 To 4
            ttext = ttext & StrReverse(Strings.Right(Strings.Left(xtemp, n * 2), 2))
        Next
        Endian = StrReverse(ttext)
    End Function
    ''' <summary>
    ''' Parses hex text through the "&amp;H" prefix that Val understands.
    ''' </summary>
    Private Function HexToDec(ByVal HexStr As String) As Double
        HexToDec = Val("&H" & HexStr)
    End Function
    Private Sub resignmap(ByVal path As String)
        Dim reader As New System.IO.BinaryReader(New System.IO.FileStream(path, System.IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
        Dim writer As New System.IO.BinaryWriter(New System.IO.FileStream(path, System.IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite))
        Dim signature As Integer
        signature = 0
        reader.BaseStream.Seek(&H800, IO.SeekOrigin.Begin)
        Dim offset As Integer
        For offset = &H800 To reader.BaseStream.Length - 4 Step 4
            signature = signature Xor reader.ReadInt32
        Next
        writer.BaseStream.Seek(&H2D0, IO.SeekOrigin.Begin)
        writer.Write(signature)
        reader.BaseStream.Close()
        writer.BaseStream.Close()
        reader.Close()
        writer.Close()
        MessageBox.Show("Done. New signature is " & Hex(signature))
    End Sub
    ''' <summary>
    ''' Reads 4 bytes at offset as a little-endian number. Each byte becomes two hex digits and they
    ''' are joined last byte first: bytes 10 02 00 00 give "00000210", which is 528.
    ''' </summary>
    Private Function Load4Hex(ByRef offset As Double) As Double
        Dim a = Hex(bytearray(offset + 0))
        Dim b = Hex(bytearray(offset + 1))
        Dim c = Hex(bytearray(offset + 2))
        Dim d = Hex(bytearray(offset + 3))
        If Len(a) = 1 Then a = "0" + a
        If Len(b) = 1 Then b = "0" + b
        If Len(c) = 1 Then c = "0" + c
        If Len(d) = 1 Then d = "0" + d
        Dim together = d + c + b + a
        Load4Hex = HexToDec(together)
    End Function
    ''' <summary>
    ''' Turns one byte into one character through a hex round trip. Byte 0 gives Hex "0", which
    ''' sHexDecode turns into Chr(0), and the name loop needs that to stop.
    ''' </summary>
    Private Function load1string(ByVal offset As Long) As String
        load1string = sHexDecode(Hex(bytearray(offset)))
    End Function
    ''' <summary>
    ''' Parses the header and tag index. 0x10 holds the index offset and 0x2C4 the start of the name
    ''' table. Index pointers are stored with a magic added, and mapmagic is
    ''' subtracted to turn them into file offsets.
    ''' </summary>
    Private Function loadtagsfast()
        Dim tagindex As Long = 0
        Dim nameoffset As Double = 0
        Dim tagstart As Long = Load4Hex(16)
        Dim namestart As Long = Load4Hex(708)
        ' The index has a 0x20-byte header. diff is how far the pointer stored at tagstart lies
        ' from the address just past that header, and the same shift turns the pointer at tagstart
        ' + 8 into the file offset indexmagic.
        Dim indexsize = tagstart + &H20
        Dim diff = Load4Hex(tagstart) - indexsize
        Dim FullTagOff = Load4Hex(&H14) + tagstart
        Dim indexmagic = Load4Hex(tagstart + 8) - diff
        ' The stored pointer at indexmagic + 8, minus FullTagOff (the header value at 0x14 plus
        ' tagstart), gives the shift that every tag's meta pointer is corrected by below.
        mapmagic = Load4Hex(indexmagic + 8) - FullTagOff
        Dim entryoffset As Long
        Dim tagname As String
        Dim sometag As String
        Dim tagclass
        Dim tagid
        Dim tagoffset
        Dim tagsize
        tagcount = Load4Hex(tagstart + 4)
        ' The 16-byte tag entries follow the 0x20-byte header and tagcount 12-byte records. With
        ' tagcount 100 they start at tagstart + 32 + 1200.
        RealTagOff = tagstart + &H20 + (tagcount * 12)
        realtagcount = Load4Hex(tagstart + 24)
        endtagoFf = RealTagOff + (realtagcount * 16)
        ' Each array gets realtagcount slots, matching the one pass of the loop below for each
        ' 16-byte entry.
        ReDim TagTag(realtagcount - 1), Me.TagID(realtagcount - 1), Me.TagOffset(realtagcount - 1), TagMetaSize(realtagcount - 1), tagnames(realtagcount - 1)
        For entryoffset = RealTagOff To endtagoFf - 1 Step 16
            ' Any text other than Chr(0) makes the Do Until loop below read at least one character
            ' for this tag.
            tagname = "dont skip the fucking do until"
            ' The class is read as a little-endian number, so its characters come out in reverse
            ' order of the stored bytes, and "scnr" matches a tag whose bytes are stored as
            ' "rncs".
            tagclass = sHexDecode(Hex(Load4Hex(entryoffset + 0)))
            ' Each entry holds class at +0, id at +4, meta pointer at +8 and size at +12. Only the
            ' pointer is corrected by mapmagic.
            tagoffset = Load4Hex(entryoffset + 8) - mapmagic
            tagsize = Load4Hex(entryoffset + 12)
            tagid = Load4Hex(entryoffset + 4)
            If tagclass = "scnr" Then
                sizetoedit = entryoffset + 12
            End If
            sometag = ""
            ' Names are consecutive null-terminated strings in tag order. nameoffset is never
            ' reset, so each name starts where the previous one ended, and the stored name keeps
            ' its Chr(0).
            Do Until tagname = vbNullChar
                tagname = load1string(namestart + nameoffset)
                sometag += tagname
                nameoffset += 1
            Loop
            TagTag(tagindex) = tagclass
            Me.TagID(tagindex) = tagid
            tagnames(tagindex) = sometag
            Me.TagOffset(tagindex) = tagoffset
            TagMetaSize(tagindex) = tagsize
            sometag = ""
            tagindex += 1
        Next entryoffset
    End Function
    Private Function sHexEncode(ByRef sData As String) As String
        Dim sHex As String
        Dim i As Short
        For i = 1 To Len(sData)
            sHex = Hex(Asc(Mid(sData, i, 1)))
            If (Len(sHex) = 1) Then sHex = "0" & sHex
            sHexEncode = sHexEncode & sHex
        Next
    End Function
    ''' <summary>
    ''' Turns each pair of hex digits into one character. A single-digit input such as "0" is read
    ''' as one pair and gives Chr(0).
    ''' </summary>
    Private Function sHexDecode(ByRef sData As String) As String
        Dim sChar As String
        Dim i As Short
        For i = 1 To Len(sData) Step 2
            sChar = Chr(CInt("&H" & Mid(sData, i, 2)))
            sHexDecode = sHexDecode & sChar
        Next
    End Function
    Dim cdcd As Long
    ''' <summary>
    ''' Counts the run of 0xCD bytes at the end of the file by reading backwards from the last byte
    ''' until a different byte appears, and leaves the count in cdcd for the add command. A file
    ''' ending 00 CD CD CD gives 3.
    ''' </summary>
    Private Function checkcdcd(ByVal path As String)
        Dim back As Long
        Dim reader As New System.IO.BinaryReader(New System.IO.FileStream(path, System.IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
        Dim done As Boolean = False
        Dim position As Long
        Dim byty As Byte = &H0
        cdcd = 0
        position = FileLen(path) - 1
        While done = False
            reader.BaseStream.Seek(position - back, IO.SeekOrigin.Begin)
            byty = reader.ReadByte
            If byty = &HCD Then
                cdcd = cdcd + 1
            End If
            If byty <> &HCD Then
                done = True
            End If
            back = back + 1
        End While
        reader.Close()
    End Function
    ''' <summary>
    ''' Gives 4 bits for each hex digit of the number and keeps leading zeros: "5" gives "0101", and
    ''' "129" gives Hex "81", which is "10000001".
    ''' </summary>
    Public Function ConvertToBin(ByVal tText) As String

        ConvertToBin = HexToBin(Hex(Val(tText)))
    End Function
    ''' <summary>
    ''' Builds the 8-hex-digit single-precision bit pattern of a decimal text. For 5.5, the fraction
    ''' .5 * 16 = 8 gives "1000" and the whole part 5 gives "101", so BinNum is "101.1000". Format
    ''' gives "1.01E+02", so the exponent is 2 + 127 = 129 = "10000001". The mantissa "011" is
    ''' padded to 23 bits, and the result is "40B00000".
    ''' </summary>
    Public Function ConvertToFloat(ByVal TheVal) As String
        Dim DecNum As Long
        ' A negative value sets the sign bit and is then handled as its absolute value in text
        ' form.
        If TheVal < 0 Then
            TheVal = Replace(TheVal, "-", "")
            DecNum = 1
        Else
            DecNum = 0
        End If
        Dim whole
        Dim decpart
        If InStr(TheVal, ".") Then
            Dim tx() As Object = Split(TheVal, ".")
            whole = tx(0)
            decpart = tx(1)
            Dim DecValue = "0." & decpart
            Dim ans = ""
            Dim i2 = 0
            Dim ans2 = ""
            ' Each pass multiplies the fraction by 16, so the whole part of m is the next hex
            ' digit of the fraction, stored as 4 bits. The loop stops when no fraction is left or
            ' after 8 digits. For .1, 1.6 gives 0001 with 0.6 left, and 9.6 gives 1001.
            Do
                i2 = i2 + 1
                Dim m = DecValue * 16
                If InStr(m, ".") Then
                    Dim fs = Split(m, ".")
                    ans = ans & fs(0)
                    ans2 = ans2 & ConvertToBin(fs(0))
                    DecValue = "0." & fs(1)
                Else
                    ans = ans & m
                    ans2 = ans2 & ConvertToBin(m)
                    Exit Do
                End If
                If i2 > 7 Then Exit Do
            Loop
            decpart = ans2
        Else
            whole = TheVal
            decpart = "0"
        End If
        Dim WholeBin = ConvertToBin(whole)
        Dim zeros = 0
        Dim ii As Long
        ' Drops the leading zeros that ConvertToBin keeps, so "0101" becomes "101". A whole part
        ' of 0 becomes empty, leaving BinNum such as ".1000".
        For ii = 1 To Len(WholeBin)
            ttext = Strings.Right(Strings.Left(WholeBin, ii), 1)
            If ttext <> "0" Then Exit For
            zeros = zeros + 1
        Next
        WholeBin = Strings.Right(WholeBin, Len(WholeBin) - zeros)
        Dim BinNum
        BinNum = WholeBin & "." & decpart
        ' BinNum is a binary string read as a decimal number, so its scientific exponent, "+" or "-",
        ' is the power of 2 of the leading 1: ".01" gives "1.00E-02". With no 1 bit the value is 0,
        ' and -127 makes its exponent field 0.
        Dim FinalNum = Format(BinNum, "Scientific")
        If InStr(BinNum, "1") Then
            Dim ExpParts = Split(FinalNum, "E")
            FinalNum = ExpParts(1)
        Else
            FinalNum = -127
        End If
        ' The exponent text, such as "+02", is added to the 127 bias. For 0.5, BinNum ".1000"
        ' formats as "1.00E-01", so the field is 126, which is Hex 7E, "01111110", and the result
        ' is "3F000000".
        Dim cde = ConvertToBin(FinalNum + 127)
        Dim MantBin = Replace(BinNum, ".", "")
        ' The leading 1 is implicit in the format, so it and the zeros before it are dropped before
        ' the 23 stored bits are taken.
        MantBin = Mid(MantBin, InStr(MantBin, "1") + 1)
        Dim MantBin2
        ' Bits beyond 23 are cut off and not rounded, and a short mantissa is filled with zeros.
        MantBin2 = Strings.Left(MantBin & "000000000000000000000000", 23)

        ' The sign, the exponent field and the mantissa are joined, then cut into eight 4-bit
        ' groups, each turned into one hex digit in order.
        Dim converted = DecNum & cde & MantBin2
        Dim aa = BinToHex(Strings.Right(Strings.Left(converted, 4), 4))
        Dim ab = BinToHex(Strings.Right(Strings.Left(converted, 8), 4))
        Dim ac = BinToHex(Strings.Right(Strings.Left(converted, 12), 4))
        Dim ad = BinToHex(Strings.Right(Strings.Left(converted, 16), 4))
        Dim ae = BinToHex(Strings.Right(Strings.Left(converted, 20), 4))
        Dim af = BinToHex(Strings.Right(Strings.Left(converted, 24), 4))
        Dim ag = BinToHex(Strings.Right(Strings.Left(converted, 28), 4))
        Dim ah = BinToHex(Strings.Right(Strings.Left(converted, 32), 4))

        Dim yourhex = aa & ab & ac & ad & ae & af & ag & ah
        ConvertToFloat = yourhex
    End Function
    ''' <summary>
    ''' Maps one 4-character group of binary digits to its hex digit.
    ''' </summary>
    Public Function BinToHex(ByVal bin) As String
        Dim ans
        Select Case bin
            Case "0000"
                ans = "0"
            Case "0001"
                ans = "1"
            Case "0010"
                ans = "2"
            Case "0011"
                ans = "3"
            Case "0100"
                ans = "4"
            Case "0101"
                ans = "5"
            Case "0110"
                ans = "6"
            Case "0111"
                ans = "7"
            Case "1000"
                ans = "8"
            Case "1001"
                ans = "9"
            Case "1010"
                ans = "A"
            Case "1011"
                ans = "B"
            Case "1100"
                ans = "C"
            Case "1101"
                ans = "D"
            Case "1110"
                ans = "E"
            Case "1111"
                ans = "F"
        End Select
        BinToHex = ans
    End Function
    ''' <summary>
    ''' Expands each uppercase hex digit, as Hex produces, into 4 binary digits. Any other character
    ''' adds nothing.
    ''' </summary>
    Public Function HexToBin(ByVal hexy As String) As String
        Dim bleh, ans
        Dim i As Long
        For i = 1 To Len(hexy)
            bleh = Mid(hexy, i, 1)
            Select Case bleh
                Case "0"
                    ans = ans + "0000"
                Case "1"
                    ans = ans + "0001"
                Case "2"
                    ans = ans + "0010"
                Case "3"
                    ans = ans + "0011"
                Case "4"
                    ans = ans + "0100"
                Case "5"
                    ans = ans + "0101"
                Case "6"
                    ans = ans + "0110"
                Case "7"
                    ans = ans + "0111"
                Case "8"
                    ans = ans + "1000"
                Case "9"
                    ans = ans + "1001"
                Case "A"
                    ans = ans + "1010"
                Case "B"
                    ans = ans + "1011"
                Case "C"
                    ans = ans + "1100"
                Case "D"
                    ans = ans + "1101"
                Case "E"
                    ans = ans + "1110"
                Case "F"
                    ans = ans + "1111"
            End Select
        Next
        HexToBin = ans
    End Function
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        open.Filter = "Halo2 Maps(.map)|*.map"
        If open.ShowDialog = Windows.Forms.DialogResult.OK Then
            ReDim bytearray(FileLen(open.FileName) - 1)
            Dim i As Long
            Dim reader As New System.IO.BinaryReader(New System.IO.FileStream(open.FileName, System.IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
            reader.BaseStream.Seek(0, IO.SeekOrigin.Begin)
            ' The whole map is read at once, and loadtagsfast then parses it from bytearray.
            bytearray = reader.ReadBytes(FileLen(open.FileName))
            loadtagsfast()
            ' Takes the first "scnr" tag. If there is none, position keeps its earlier value.
            For i = 0 To realtagcount - 1
                If TagTag(i) = "scnr" Then
                    position = i
                    Exit For
                End If
            Next
            ' In the scenario meta, +280 holds the entry count and +284 a pointer to the entries.
            ' Subtracting mapmagic turns the pointer into a file offset.
            reader.BaseStream.Seek(TagOffset(position) + 280, IO.SeekOrigin.Begin)
            Dim a = reader.ReadInt32
            ' Kept so the add command can copy the whole existing entry block.
            globalamount = a
            reader.BaseStream.Seek(TagOffset(position) + 284, IO.SeekOrigin.Begin)
            pos = reader.ReadInt32 - mapmagic
            Combo1.Items.Clear()
            ' The items are Long entry numbers 0 to a - 1. Later handlers read the number back
            ' from Combo1.Text rather than from the list position.
            For i = 0 To a - 1
                Combo1.Items.Add(i)
            Next
            reader.BaseStream.Close()
            reader.Close()
            ' 0L matches the Long items added above. An Integer 0 would not equal a boxed Long and
            ' would select nothing. When the previous map also showed entry 0, the selection fires
            ' no TextChanged, so it is called here to show this map's entry 0.
            Combo1.SelectedItem = 0L
            Combo1_TextChanged(Combo1, EventArgs.Empty)
        End If
    End Sub
    ''' <summary>
    ''' Stores an 8-digit hex text into newarray as 4 bytes in the order the digits are written, so
    ''' Endian is applied first to get little-endian bytes: "0000B040" gives 00 00 B0 40.
    ''' </summary>
    Public Function Put4Hex(ByVal HexString As String, ByVal tLoc As Long)
        HexString = Strings.Right("00000000" & HexString, 8)
        newarray(tLoc + 0) = HexToDec(Strings.Right(Strings.Left(HexString, 2), 2))
        newarray(tLoc + 1) = HexToDec(Strings.Right(Strings.Left(HexString, 4), 2))
        newarray(tLoc + 2) = HexToDec(Strings.Right(Strings.Left(HexString, 6), 2))
        newarray(tLoc + 3) = HexToDec(Strings.Right(Strings.Left(HexString, 8), 2))
    End Function
    ''' <summary>
    ''' Stores the first 4 hex digits as 2 bytes in the same order as Put4Hex.
    ''' </summary>
    Public Function Put2Hex(ByVal HexString As String, ByVal tLoc As Long)
        HexString = Strings.Right("0000" & HexString, 4)
        newarray(tLoc + 0) = HexToDec(Strings.Right(Strings.Left(HexString, 2), 2))
        newarray(tLoc + 1) = HexToDec(Strings.Right(Strings.Left(HexString, 4), 2))
    End Function
    ''' <summary>
    ''' The 32-byte buffer that Put4Hex and Put2Hex patch. The add command replaces it with the
    ''' template entry it reads.
    ''' </summary>
    Dim newarray(31) As Byte
    ''' <summary>
    ''' Grows the file by 0x10000 bytes and moves the entry block to the old end. TextBox1 copies of
    ''' the selected entry, carrying the form's values, follow it. An error before the writing starts,
    ''' such as a box that does not convert, is shown and nothing is written. Later errors are
    ''' ignored and later steps still run.
    ''' </summary>
    Private Sub AddChunksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddChunksToolStripMenuItem.Click
        ' TextBox1 holds the number of copies to append.
        If TextBox1.Text = "" Then Exit Sub
        On Error Resume Next
        ' The tail of 0xCD bytes is counted first, so it can be moved to the new end of the file.
        checkcdcd(open.FileName)
        Dim growth As Long
        Dim entries(globalamount * 32 - 1) As Byte
        Dim lenoffile As Integer
        Dim templateoffset As Long
        ' The old length is where the moved block starts, and it is also the base of the new
        ' pointer.
        lenoffile = FileLen(open.FileName)
        ' The entry shown in Combo1 is the template, and its bytes are read from pos + number *
        ' 32.
        templateoffset = Combo1.Text * 32
        Dim reader As New System.IO.BinaryReader(New System.IO.FileStream(open.FileName, System.IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
        Dim writer As New System.IO.BinaryWriter(New System.IO.FileStream(open.FileName, System.IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.ReadWrite))
        Dim reader2 As New System.IO.BinaryReader(New System.IO.FileStream(open.FileName, System.IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
        Dim size18 As Integer
        Dim size1C As Integer
        Dim newcount As Integer
        Dim newend As Long

        reader2.BaseStream.Seek(pos + templateoffset, IO.SeekOrigin.Begin)
        newarray = reader2.ReadBytes(32)

        Dim c = ConvertToFloat(TextBox5.Text)
        Dim d = ConvertToFloat(TextBox2.Text)
        Dim e2 = ConvertToFloat(TextBox3.Text)
        Dim h1 As Short = CShort(TextBox4.Text)
        Dim h2 As Short = CShort(TextBox6.Text)
        Dim h3 As Short = CShort(TextBox7.Text)
        ' A box that does not convert would put zeros or old values into the copies, so nothing is
        ' written.
        If Err.Number <> 0 Then
            reader.Close()
            writer.Close()
            reader2.Close()
            MsgBox(Err.Description, 16, "Error")
            Exit Sub
        End If

        ' Only the fields at 0x0, 0x4, 0x8, 0x10, 0x12 and 0x14 are replaced. The other bytes of
        ' the copies keep the template's values.
        Put4Hex(Endian(c), &H0)
        Put4Hex(Endian(d), &H4)
        Put4Hex(Endian(e2), &H8)
        ' For a short, Endian gives the two bytes first: 7 gives "07000000", and Left 4 keeps
        ' "0700", stored as 07 00.
        Put2Hex(Strings.Left(Endian(Hex(h1)), 4), &H10)
        Put2Hex(Strings.Left(Endian(Hex(h3)), 4), &H12)
        Put2Hex(Strings.Left(Endian(Hex(h2)), 4), &H14)

        reader.BaseStream.Seek(pos, IO.SeekOrigin.Begin)
        entries = reader.ReadBytes(globalamount * 32)
        growth = &H10000
        newend = FileLen(open.FileName) + growth
        ' The old 0xCD tail is overwritten with zeros, and the same number of 0xCD bytes is
        ' written so it ends at newend, which grows the file to its new size. For example, an old
        ' length of 0x100000 with cdcd 0x200 puts the new padding at 0x10FE00 to 0x10FFFF.
        writer.BaseStream.Seek(lenoffile - cdcd, IO.SeekOrigin.Begin)
        Dim zero As Byte = &H0
        For what5 As Long = 0 To cdcd - 1
            writer.Write(zero)
        Next
        writer.BaseStream.Seek(newend - cdcd, IO.SeekOrigin.Begin)
        Dim padbyte As Byte = &HCD
        For what5 As Long = 0 To cdcd - 1
            writer.Write(padbyte)
        Next

        ' The old block and the copies go right after the old end, so together they must fit in
        ' the 0x10000 - cdcd bytes before the new padding.
        writer.BaseStream.Seek(lenoffile, IO.SeekOrigin.Begin)
        writer.Write(entries)
        For what5 As Long = 0 To TextBox1.Text - 1
            writer.Write(newarray)
        Next
        ' The header values at 0x18 and 0x1C each grow by the same 0x10000 as the file.
        reader.BaseStream.Seek(&H18, IO.SeekOrigin.Begin)
        size18 = reader.ReadInt32
        size18 = size18 + growth
        writer.BaseStream.Seek(&H18, IO.SeekOrigin.Begin)
        writer.Write(size18)
        reader.BaseStream.Seek(&H1C, IO.SeekOrigin.Begin)
        size1C = reader.ReadInt32
        size1C = size1C + growth
        writer.BaseStream.Seek(&H1C, IO.SeekOrigin.Begin)
        writer.Write(size1C)
        Dim newlength As Integer = lenoffile + growth
        writer.BaseStream.Seek(8, IO.SeekOrigin.Begin)
        writer.Write(newlength)
        reader.BaseStream.Seek(TagOffset(position) + 280, IO.SeekOrigin.Begin)
        newcount = reader.ReadInt32
        ' The new count is the old count plus the copies, so the copies become the last entries of
        ' the moved block.
        newcount = newcount + TextBox1.Text
        writer.BaseStream.Seek(TagOffset(position) + 280, IO.SeekOrigin.Begin)
        writer.Write(newcount)
        ' This reverses the load step: file offset plus mapmagic.
        writer.BaseStream.Seek(TagOffset(position) + 284, IO.SeekOrigin.Begin)
        Dim entriesaddress As Integer = lenoffile + mapmagic
        writer.Write(entriesaddress)
        writer.BaseStream.Close()
        writer.Close()
        reader2.BaseStream.Close()
        reader2.Close()
        reader.BaseStream.Close()
        reader.Close()
        MsgBox("Done", 0, "Done")
        ' Restart clears all the loaded state, so the grown map is loaded again only when it is
        ' opened.
        Application.Restart()
    End Sub
    ''' <summary>
    ''' Writes the form's values into entry amount in place, at pos + amount * 32. An error, such as
    ''' a box that does not convert, jumps to ho, which closes the file and shows the error. Fields
    ''' already written stay.
    ''' </summary>
    Private Function writey(ByVal amount As Long)
        On Error GoTo ho
        If Combo1.Text = "" Then Exit Function
        Dim h1 As Short
        Dim h2 As Short
        Dim h3 As Short
        ' Entry amount is at byte amount * 32 from pos. Entry 3 gives 96.
        Dim newpos As Long = amount * 32
        Dim writer As New System.IO.BinaryWriter(New System.IO.FileStream(open.FileName, System.IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite))
        ' The boxes are converted in the current culture. The Single and Short values are written
        ' as little-endian bytes, matching what Combo1_TextChanged reads.
        Dim c As Single = TextBox5.Text
        Dim d As Single = TextBox2.Text
        Dim e As Single = TextBox3.Text
        h1 = CShort(TextBox4.Text)
        h2 = CShort(TextBox6.Text)
        h3 = CShort(TextBox7.Text)
        writer.BaseStream.Seek(pos + newpos + &H0, IO.SeekOrigin.Begin)
        writer.Write(c)
        writer.BaseStream.Seek(pos + newpos + &H4, IO.SeekOrigin.Begin)
        writer.Write(d)
        writer.BaseStream.Seek(pos + newpos + &H8, IO.SeekOrigin.Begin)
        writer.Write(e)
        writer.BaseStream.Seek(pos + newpos + &H10, IO.SeekOrigin.Begin)
        writer.Write(h1)
        writer.BaseStream.Seek(pos + newpos + &H12, IO.SeekOrigin.Begin)
        ' TextBox7 goes to 0x12 and TextBox6 to 0x14, which is the same mapping the read handler
        ' uses.
        writer.Write(h3)
        writer.BaseStream.Seek(pos + newpos + &H14, IO.SeekOrigin.Begin)
        writer.Write(h2)
        writer.BaseStream.Close()
        writer.Close()
' A successful run also reaches this label, but with Err.Number 0 nothing happens, and the writer
' was already closed above.
ho:
        If Err.Number <> 0 Then
            If writer IsNot Nothing Then writer.Close()
            MsgBox(Err.Description, 16, "Error")
        End If
    End Function
    Private Sub SaveCurrentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveCurrentToolStripMenuItem.Click
        ' The entry number comes from Combo1.Text, so after filtering it is still the real entry
        ' and not the list position.
        writey(Combo1.Text)
    End Sub
    Private Sub Combo1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo1.TextChanged
        On Error GoTo kil
        If Combo1.Text = "" Then Exit Sub
        ' The entry number comes from the text, so typing a number that is not in the list still
        ' reads that entry.
        Dim newpos As Long = Combo1.Text * 32
        Dim reader As New System.IO.BinaryReader(New System.IO.FileStream(open.FileName, System.IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
        reader.BaseStream.Seek(pos + newpos + &H0, IO.SeekOrigin.Begin)
        Dim c = reader.ReadSingle
        reader.BaseStream.Seek(pos + newpos + &H4, IO.SeekOrigin.Begin)
        Dim d = reader.ReadSingle
        reader.BaseStream.Seek(pos + newpos + &H8, IO.SeekOrigin.Begin)
        Dim e2 = reader.ReadSingle
        reader.BaseStream.Seek(pos + newpos + &H10, IO.SeekOrigin.Begin)
        Dim h1 = reader.ReadInt16
        reader.BaseStream.Seek(pos + newpos + &H12, IO.SeekOrigin.Begin)
        Dim h3 = reader.ReadInt16
        reader.BaseStream.Seek(pos + newpos + &H14, IO.SeekOrigin.Begin)
        Dim h2 = reader.ReadInt16
        ' TextBox5, TextBox2 and TextBox3 show the singles at 0x0, 0x4 and 0x8. TextBox4 shows the
        ' short at 0x10, TextBox7 the one at 0x12, and TextBox6 the one at 0x14.
        TextBox5.Text = c
        TextBox2.Text = d
        TextBox3.Text = e2
        TextBox4.Text = h1
        TextBox6.Text = h2
        TextBox7.Text = h3
        reader.BaseStream.Close()
        reader.Close()
' Runs after both success and error, so the label is updated with whatever value h1 holds.
kil:
        setlabel(h1)
    End Sub
    ''' <summary>
    ''' Searches Form3's text one line at a time for the digits of trig anywhere in the line, takes
    ''' the first line that matches, and shows the text after " = ". The match is on the substring,
    ''' so the order of the lines decides between lines that both contain the digits. A matching
    ''' line without " = " raises an error that is skipped, and the label is left unchanged.
    ''' </summary>
    Private Function setlabel(ByVal trig As Long)
        On Error Resume Next
        Dim tempy2() As String
        Dim tempy() As String = Split(Form3.TextBox1.Text, vbNewLine)
        Dim cde As Long
        For cde = 0 To tempy.Length - 1
            If InStr(tempy(cde), trig) Then
                tempy2 = Split(tempy(cde), " = ")
                Label6.Text = "Viewing: " & tempy2(1)
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' Keeps only entries whose trigger is 7 or 8. Setting Combo1.Text fires TextChanged, which
    ''' reloads TextBox4 for the item at list position i - adjust, adjust being the count of items
    ''' already removed. The item, not i, is the entry number, so an already filtered list works.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim adjust As Long
        Dim i As Long
        For i = 0 To Combo1.Items.Count - 1
            ' After k removals the list has n - k items and i - k is at most n - 1 - k, so the
            ' index stays in range even though the loop bound is fixed at the start.
            Combo1.Text = Combo1.Items(i - adjust)
            If TextBox4.Text <> 7 And TextBox4.Text <> 8 Then
                Combo1.Items.RemoveAt(i - adjust)
                adjust = adjust + 1
            End If
        Next
        ' When no entry is a teleporter the list is empty, and there is no position 0 to select.
        If Combo1.Items.Count > 0 Then Combo1.SelectedIndex = 0
    End Sub
    Private Sub CreditsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreditsToolStripMenuItem.Click
        Form2.Show()
    End Sub
    ''' <summary>
    ''' Form3's TextBox1 is the text that setlabel searches.
    ''' </summary>
    Private Sub TriggerListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TriggerListToolStripMenuItem.Click
        Form3.Show()
    End Sub
    Private Sub SaveListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveListToolStripMenuItem.Click
        Dim write As New SaveFileDialog
        write.Filter = "Tele Adder Files(*TFA)|*.TFA"
        ' The list file holds an Int32 count and then X, Y and Z as three singles for each listed
        ' entry, in list order.
        If write.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim gh As New System.IO.BinaryWriter(New System.IO.FileStream(write.FileName, System.IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.ReadWrite))
        ' The count is the number of listed items, so it follows any filtering done by Button1.
        Dim amounty As Integer = Combo1.Items.Count
        gh.Write(amounty)
        Dim i As Long
        For i = 0 To Combo1.Items.Count - 1
            ' Selecting list position i fires TextChanged, which fills the boxes read below.
            Combo1.SelectedIndex = i
            Dim x As Single = TextBox5.Text
            Dim y As Single = TextBox2.Text
            Dim z As Single = TextBox3.Text
            gh.Write(x)
            gh.Write(y)
            gh.Write(z)
        Next

        gh.BaseStream.Close()
        gh.Close()
    End Sub
    Private Sub InjectListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InjectListToolStripMenuItem.Click
        Dim open As New OpenFileDialog
        open.Filter = "Tele Adder Files(*TFA)|*.TFA"
        If open.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim gh As New System.IO.BinaryReader(New System.IO.FileStream(open.FileName, System.IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
        ' The file only applies when its count equals the current list length. A list saved after
        ' filtering therefore matches only a list filtered the same way.
        Dim amounty As Integer = gh.ReadInt32
        If amounty = Combo1.Items.Count Then
            Dim i As Long
            For i = 0 To Combo1.Items.Count - 1
                ' Selecting list position i first lets TextChanged load its entry's trigger, team
                ' and bind. Setting X, Y, Z afterwards keeps them from being overwritten, and writey
                ' then writes all fields back to the entry shown.
                Combo1.SelectedIndex = i
                Dim x As Single = gh.ReadSingle
                Dim y As Single = gh.ReadSingle
                Dim z As Single = gh.ReadSingle
                TextBox5.Text = x
                TextBox2.Text = y
                TextBox3.Text = z
                ' Writes all six fields to the entry whose number is shown, using the trigger,
                ' team and bind just loaded and the new X, Y and Z.
                writey(Combo1.Text)
            Next
        Else
            MsgBox("Trigger Amount Not Equal.", 16, "Error")
        End If
        gh.BaseStream.Close()
        gh.Close()
    End Sub

    Private Sub Combo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo1.SelectedIndexChanged
    End Sub
End Class
