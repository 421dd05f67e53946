''' <summary>
''' Drives Form1 through its own controls, as a user would, with the chip in the stand-in
''' writer's socket being a file that each test writes.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly form As New Form1()
    Private ReadOnly chip As String = Path.GetTempFileName()

    Public Sub New()
        ' Errors_AreLogged changes or clears this variable between button presses, so the form is
        ' expected to look it up when a button is clicked, not only at startup.
        Environment.SetEnvironmentVariable("EPW30_CHIP", chip)
        form.Show()
        ' Lets the newly shown form handle its pending window messages before any test presses a
        ' control.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        File.Delete(chip)
    End Sub

    Private Sub Press(ByVal name As String)
        ' Find with True also searches nested containers, and the (0) index throws when no control
        ' has that name; the late-bound call works for both buttons and radio buttons.
        Dim control As Object = form.Controls.Find(name, True)(0)
        control.PerformClick()
    End Sub

    Private ReadOnly Property Log As String
        Get
            Return form.Controls.Find("Memo", True)(0).Text
        End Get
    End Property

    Private Sub AssertInOrder(ByVal ParamArray lines() As String)
        ' Each search starts where the previous line was found, so the lines must appear in the
        ' given order; the same occurrence can satisfy two identical consecutive arguments.
        Dim at As Integer = 0
        For Each line As String In lines
            at = Log.IndexOf(line, at, StringComparison.Ordinal)
            Assert.True(at >= 0, "missing in order: " + line + vbCrLf + Log)
        Next
    End Sub

    <Fact>
    Public Sub Start_ChecksMicroWire()
        Assert.True(CType(form.Controls.Find("rbMCW", True)(0), RadioButton).Checked)
    End Sub

    <Fact>
    Public Sub Read_Shows93C46AsBigEndianWordsAnd24C02AsBytes()
        ' Bytes 0 and 1 become the first MicroWire word, 1234. Byte 127 (0x7F) is the low byte of
        ' the eighth word in the row at 0x70, so that word shows as 00CD.
        Dim data(255) As Byte
        data(0) = &H12
        data(1) = &H34
        data(127) = &HCD
        File.WriteAllBytes(chip, data.Take(128).ToArray())
        Press("ReadButton")
        AssertInOrder("接続成功",
                      "0000: 1234 0000 0000 0000 - 0000 0000 0000 0000 " + vbCrLf,
                      "0070: 0000 0000 0000 0000 - 0000 0000 0000 00CD " + vbCrLf,
                      "読出し完了", "切断完了")

        ' The full 256 bytes are written for the I2C read, whose last row starts at 00F0.
        File.WriteAllBytes(chip, data)
        ' Emptying the log keeps AssertInOrder from matching the earlier MicroWire dump.
        Press("ClearButton")
        Press("rbI2C")
        Press("ReadButton")
        AssertInOrder("0000: 12 34 00 00 00 00 00 00 - 00 00 00 00 00 00 00 00 " + vbCrLf,
                      "00F0: 00 00 00 00", "読出し完了", "切断完了")
    End Sub

    <Fact>
    Public Sub Write_StoresTestPattern()
        File.WriteAllBytes(chip, New Byte(255) {})
        Press("rbSPI")
        Press("WriteButton")
        Assert.Equal(Enumerable.Range(0, 256).Select(Function(i) CByte(i)), File.ReadAllBytes(chip))
        AssertInOrder("書き込みデータ:",
                      "0000: 00 01 02 03 04 05 06 07 - 08 09 0A 0B 0C 0D 0E 0F " + vbCrLf,
                      "00F0: F0 F1 F2 F3 F4 F5 F6 F7 - F8 F9 FA FB FC FD FE FF " + vbCrLf,
                      "書き込み完了", "切断完了")
    End Sub

    <Fact>
    Public Sub Erase_SetsChipToFF()
        ' The erase is expected to keep the file's 128-byte size and set every byte to FF.
        File.WriteAllBytes(chip, New Byte(127) {})
        Press("EraseButton")
        Assert.Equal(Enumerable.Repeat(CByte(&HFF), 128), File.ReadAllBytes(chip))
        AssertInOrder("消去完了", "切断完了")
    End Sub

    <Fact>
    Public Sub Clear_EmptiesLog()
        File.WriteAllBytes(chip, New Byte(127) {})
        Press("ReadButton")
        Assert.NotEqual("", Log)
        Press("ClearButton")
        Assert.Equal("", Log)
    End Sub

    <Fact>
    Public Sub Errors_AreLogged()
        Environment.SetEnvironmentVariable("EPW30_CHIP", Nothing)
        Press("ReadButton")
        ' With no chip path set, only the single connection-failure line is expected, with no
        ' disconnect message.
        Assert.Equal("接続失敗" + vbCrLf, Log)

        Press("ClearButton")
        Environment.SetEnvironmentVariable("EPW30_CHIP", chip + ".missing")
        Press("ReadButton")
        Assert.Equal("デバイスが見つかりません。" + vbCrLf, Log)

        Press("ClearButton")
        Environment.SetEnvironmentVariable("EPW30_CHIP", chip)
        ' This 128-byte file is shorter than the 256 bytes the I2C read showed above, so the read
        ' error is logged between the connect and disconnect lines.
        File.WriteAllBytes(chip, New Byte(127) {})
        Press("rbI2C")
        Press("ReadButton")
        Assert.Equal("接続成功" + vbCrLf + "読出しエラーが発生しました。" + vbCrLf + "切断完了" + vbCrLf, Log)
    End Sub

End Class
