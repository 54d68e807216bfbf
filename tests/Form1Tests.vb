''' <summary>
''' Drives the real Form1 as a user does, on small maps made here: a matg tag, then
''' the scnr tag, whose entries start at 0x1400 and are followed by 0xCD bytes up to 0x1800.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Adding this to a file offset gives the address the map stores, so offset 0x1100 becomes
    ''' 0x8F000000 and the scnr address 0x8F000100 lands at file offset 0x1200.
    ''' </summary>
    Private Const Magic As Integer = &H8F000000 - &H1100
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets a fresh Form1 that Dispose
    ''' closes afterwards.
    ''' </summary>
    Private ReadOnly form As New Form1

    Public Sub New()
        ' Showing the form creates its handles, so menu clicks and combo selections raise their
        ' events as they would for a user.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ''' <summary>Writes value's little-endian bytes into data at offset.</summary>
    Private Shared Sub Put(data As Byte(), offset As Integer, value As Object)
        ' Late binding picks the GetBytes overload from value's runtime type, so an Integer writes
        ' 4 bytes, a Short 2 and a Single 4.
        Dim bytes As Byte() = BitConverter.GetBytes(value)
        Array.Copy(bytes, 0, data, offset, bytes.Length)
    End Sub

    ''' <summary>Writes an entry's X, Y, Z, type, team and bind at offset entry.</summary>
    Private Shared Sub PutEntry(data As Byte(), entry As Integer, x As Single, y As Single, z As Single, type As Short, team As Short, bind As Short)
        ' Bytes 0x0C to 0x0F and everything from 0x16 on are left as they were.
        Put(data, entry, x) : Put(data, entry + 4, y) : Put(data, entry + 8, z)
        Put(data, entry + &H10, type) : Put(data, entry + &H12, team) : Put(data, entry + &H14, bind)
    End Sub

    ''' <summary>Types the values into the boxes, as a user does: X, Y, Z, type, team, bind.</summary>
    Private Sub Fill(ParamArray values As String())
        form.TextBox5.Text = values(0) : form.TextBox2.Text = values(1) : form.TextBox3.Text = values(2)
        form.TextBox4.Text = values(3) : form.TextBox7.Text = values(4) : form.TextBox6.Text = values(5)
    End Sub

    ''' <summary>Entry i gets X = i + 0.5, Y = -i - 1.25, Z = 10 * i, types(i), team i and bind 100 + i.</summary>
    Private Shared Function MakeMap(ParamArray types As Short()) As String
        ' The upper bound 0x17FF makes a 0x1800-byte map.
        Dim map(&H17FF) As Byte
        ' The file length at 8 is kept equal to the array size; the add-chunks test expects it,
        ' and the values at 0x18 and 0x1C, to grow together.
        Put(map, 8, map.Length) : Put(map, &H10, &H1000) : Put(map, &H14, &H100)
        Put(map, &H18, &H3000) : Put(map, &H1C, &H4000) : Put(map, &H2C4, &H800)
        ' The tag names sit back to back at 0x800, each ending in a zero byte.
        Text.Encoding.ASCII.GetBytes("globals" & Chr(0) & "scenario" & Chr(0)).CopyTo(map, &H800)
        Put(map, &H1000, &H80061000) : Put(map, &H1004, 2) : Put(map, &H1008, &H80061018) : Put(map, &H1018, 2)
        ' Class codes are stored byte-reversed, so "gtam" is matg; its address 0x8F000000 maps
        ' through Magic to offset 0x1100.
        Text.Encoding.ASCII.GetBytes("gtam").CopyTo(map, &H1038) : Put(map, &H1040, &H8F000000)
        Text.Encoding.ASCII.GetBytes("rncs").CopyTo(map, &H1048) : Put(map, &H1050, &H8F000100)
        ' The scnr block at 0x1200 holds the entry count at +280 and the first entry's address at
        ' +284; with four types that is 4 and 0x1400 + Magic.
        Put(map, &H1200 + 280, types.Length) : Put(map, &H1200 + 284, &H1400 + Magic)
        For i = 0 To types.Length - 1
            ' Entries are 32 bytes apart, so entry 2 starts at 0x1440.
            Dim entry = &H1400 + i * 32
            PutEntry(map, entry, i + 0.5F, -i - 1.25F, 10.0F * i, types(i), CShort(i), CShort(100 + i))
            Put(map, entry + &H18, -1)
        Next
        ' With four entries the 0xCD fill runs from 0x1480 to the end.
        For i = &H1400 + types.Length * 32 To map.Length - 1
            map(i) = &HCD
        Next
        ' A fresh GUID name keeps each test's map apart from the others'.
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".map")
        IO.File.WriteAllBytes(file, map)
        Return file
    End Function

    ''' <summary>
    ''' Clicks item and answers each modal dialog that the click opens, in order: a path goes into a
    ''' file dialog's name box; past the answers, OK is pressed. Returns each message box's text.
    ''' </summary>
    Private Shared Function Click(item As ToolStripItem, ParamArray answers As String()) As List(Of String)
        Dim shown As New List(Of String)
        Dim pending As New Queue(Of String)(answers)
        ' A Windows Forms timer ticks on the UI thread, so it still fires inside the modal loop
        ' while PerformClick blocks until every dialog is closed.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    ' The last visible form with an AcceptButton is taken as the dialog on top.
                    Dim dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.AcceptButton IsNot Nothing)
                    If dialog Is Nothing Then Return
                    ' Only forms with a private msgbox_text field add their text, so file dialogs
                    ' are answered without being recorded.
                    Dim text = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then shown.Add(text.GetValue(dialog))
                    ' When the answers run out, the dialog is just accepted with what it already
                    ' holds.
                    Dim answer = If(pending.Count > 0, pending.Dequeue(), Nothing)
                    If answer IsNot Nothing Then dialog.ActiveControl.Text = answer
                    dialog.AcceptButton.PerformClick()
                End Sub
            timer.Start()
            item.PerformClick()
        End Using
        ' The list is complete here, because PerformClick returned only after every dialog had
        ' closed.
        Return shown
    End Function

    Private Function Open(map As String) As Byte()
        ' The path is typed into the open dialog; the bytes read back afterwards serve as the
        ' baseline for later comparisons.
        Click(form.OpenToolStripMenuItem, map)
        Return IO.File.ReadAllBytes(map)
    End Function

    Private Function Shown() As String()
        ' The order matches Fill, with the label added last.
        Return {form.TextBox5.Text, form.TextBox2.Text, form.TextBox3.Text, form.TextBox4.Text, form.TextBox7.Text, form.TextBox6.Text, form.Label6.Text}
    End Function

    <Fact>
    Public Sub MainWindowOpens()
        Assert.True(form.Visible)
        Assert.NotNull(form.Icon)
        Assert.Equal("Teleporter Adder(1.2) - By Talravex(WelleRex)", form.Text)
    End Sub

    <Fact>
    Public Sub OpenListsTheEntriesAndShowsTheFirst()
        Open(MakeMap(0, 11))
        ' Opening a second map must replace the first map's list rather than add to it, so only
        ' indices 0 to 3 remain.
        Open(MakeMap(7, 0, 8, 11))
        Assert.Equal({0L, 1L, 2L, 3L}, form.Combo1.Items.Cast(Of Long))
        ' Entry 0 of the second map holds X 0.5, Y -1.25, Z 0, type 7, team 0 and bind 100.
        Assert.Equal({"0.5", "-1.25", "0", "7", "0", "100", "Viewing: Teleporter (src)"}, Shown())
    End Sub

    <Fact>
    Public Sub ChoosingAnEntryShowsItsFields()
        Open(MakeMap(7, 0, 8, 11))
        form.Combo1.SelectedIndex = 3
        ' Entry 3 gives X 3.5, Y -3 - 1.25 = -4.25, Z 30, type 11, team 3 and bind 103.
        Assert.Equal({"3.5", "-4.25", "30", "11", "3", "103", "Viewing: King Hill 0"}, Shown())
    End Sub

    <Fact>
    Public Sub SaveCurrentWritesTheShownValuesIntoThatEntry()
        Dim map = MakeMap(7, 0, 8, 11)
        Dim expected = Open(map)
        form.Combo1.SelectedIndex = 2
        Fill("1.5", "-2", "3", "7", "5", "42")
        Click(form.SaveCurrentToolStripMenuItem)
        ' Entry 2 sits at 0x1400 + 2 * 32 = 0x1440, and no other byte may change.
        PutEntry(expected, &H1440, 1.5F, -2.0F, 3.0F, 7S, 5S, 42S)
        Assert.Equal(expected, IO.File.ReadAllBytes(map))
    End Sub

    <Fact>
    Public Sub AddChunksAppendsCopiesOfTheChosenEntryAndGrowsTheMap()
        Dim map = MakeMap(7, 0, 8, 11)
        Dim before = Open(map)
        form.Combo1.SelectedIndex = 1
        Fill("-8.5", "5.5", "0", "8", "1", "9")
        ' With no count typed, no message appears and the file stays unchanged.
        Assert.Empty(Click(form.AddChunksToolStripMenuItem))
        Assert.Equal(before, IO.File.ReadAllBytes(map))

        form.TextBox1.Text = "2"
        ' An empty X must not report Done, and the map stays untouched.
        form.TextBox5.Text = ""
        Assert.NotEqual({"Done"}, Click(form.AddChunksToolStripMenuItem))
        Assert.Equal(before, IO.File.ReadAllBytes(map))

        form.TextBox5.Text = "-8.5"
        Assert.Equal({"Done"}, Click(form.AddChunksToolStripMenuItem))
        ' Adding two chunks grows the map by 0x10000 bytes.
        Dim expected(before.Length + &H10000 - 1) As Byte
        Array.Copy(before, expected, &H1480)
        Put(expected, 8, expected.Length) : Put(expected, &H18, &H13000) : Put(expected, &H1C, &H14000)
        ' The count becomes 4 + 2 = 6, and the entries move to 0x1800, the old end of file.
        Put(expected, &H1200 + 280, 6) : Put(expected, &H1200 + 284, &H1800 + Magic)
        Array.Copy(before, &H1400, expected, &H1800, 128)
        ' The copies at 0x1880 and 0x18A0 come from entry 1, so its bytes outside the written
        ' fields carry over.
        For copy = &H1880 To &H18A0 Step 32
            Array.Copy(before, &H1420, expected, copy, 32)
            PutEntry(expected, copy, -8.5F, 5.5F, 0.0F, 8S, 1S, 9S)
        Next
        ' The 0x380-byte 0xCD tail moves to the new end, and the old tail area and the gap after
        ' the copies are expected to be zero.
        For i = expected.Length - &H380 To expected.Length - 1
            expected(i) = &HCD
        Next
        Assert.Equal(expected, IO.File.ReadAllBytes(map))
    End Sub

    <Fact>
    Public Sub FilterKeepsOnlyTeleporters()
        Open(MakeMap(7, 0, 8, 11))
        form.Button1.PerformClick()
        ' Of types 7, 0, 8 and 11, only entries 0 and 2 (types 7 and 8) remain.
        Assert.Equal({0L, 2L}, form.Combo1.Items.Cast(Of Long))

        Open(MakeMap(0, 11))
        form.Button1.PerformClick()
        Assert.Empty(form.Combo1.Items)
    End Sub

    <Fact>
    Public Sub SaveListWritesTheCountAndEachPosition()
        Open(MakeMap(0, 11))
        Dim list = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".TFA")
        Click(form.SaveListToolStripMenuItem, list)
        Using reader As New BinaryReader(IO.File.OpenRead(list))
            ' The list holds an Int32 count, then X, Y and Z as Singles for each entry; entry 1
            ' gives 1.5, -2.25 and 10.
            Assert.Equal(2, reader.ReadInt32())
            Assert.Equal({0.5F, -1.25F, 0F, 1.5F, -2.25F, 10.0F}, Enumerable.Range(0, 6).Select(Function(i) reader.ReadSingle()))
        End Using
    End Sub

    <Fact>
    Public Sub InjectListRefusesAListOfAnotherCount()
        Dim map = MakeMap(7, 0, 8, 11)
        Dim before = Open(map)
        Dim list = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".TFA")
        ' A count of 3 followed by 36 zero bytes (three 12-byte positions) does not match the
        ' map's four entries.
        IO.File.WriteAllBytes(list, BitConverter.GetBytes(3).Concat(New Byte(35) {}).ToArray())
        Assert.Equal({"Trigger Amount Not Equal."}, Click(form.InjectListToolStripMenuItem, list))
        Assert.Equal(before, IO.File.ReadAllBytes(map))
    End Sub

    <Fact>
    Public Sub ListRoundTripsBetweenFilteredMaps()
        Dim source = Open(MakeMap(7, 0, 8, 11))
        form.Button1.PerformClick()
        Dim list = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".TFA")
        Click(form.SaveListToolStripMenuItem, list)

        Dim target = MakeMap(0, 8, 11, 7)
        Dim expected = Open(target)
        form.Button1.PerformClick()
        Click(form.InjectListToolStripMenuItem, list)
        ' The filtered source keeps entries 0 and 2, and the target keeps entries 1 and 3 at
        ' 0x1420 and 0x1460; only their 12 position bytes change, in list order.
        Array.Copy(source, &H1400, expected, &H1420, 12)
        Array.Copy(source, &H1440, expected, &H1460, 12)
        Assert.Equal(expected, IO.File.ReadAllBytes(target))
    End Sub

    <Fact>
    Public Sub ExtraMenuOpensTheTriggerListAndCredits()
        Click(form.TriggerListToolStripMenuItem)
        Click(form.CreditsToolStripMenuItem)
        ' Single fails unless exactly one window of each kind is open.
        Dim list = Application.OpenForms.OfType(Of Form3).Single()
        Dim credits = Application.OpenForms.OfType(Of Form2).Single()
        Assert.True(list.Visible AndAlso credits.Visible)
        Assert.StartsWith("0 = CTF flag spawn" & vbCrLf & "1 = CTF flag return" & vbCrLf, list.TextBox1.Text)
        Assert.Contains("Talravex(WelleRex)", credits.Label1.Text)
        ' Closing both keeps them out of Application.OpenForms for later tests.
        list.Close() : credits.Close()
    End Sub

    <Fact>
    Public Sub ConvertToFloatGivesTheSingleBitPattern()
        Dim values = {"0", "0.5", "0.25", "-0.75", "5.5", "-200.5"}
        ' Each result is the Single's IEEE 754 bits as eight uppercase hex digits, most
        ' significant first; for example, 0.5 has exponent 126 and a zero mantissa, giving
        ' 3F000000.
        Assert.Equal({"00000000", "3F000000", "3E800000", "BF400000", "40B00000", "C3488000"}, values.Select(Function(v) form.ConvertToFloat(v)))
    End Sub
End Class
