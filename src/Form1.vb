' Lets the user read, write or erase a device through functions imported from the native epw30udll
' library, choosing one of three device kinds with radio buttons. Each button handler follows the
' same order: map the checked radio button to a device index, open the connection with that index,
' confirm a device is present, run one operation on the shared DataBuff, then close. The device
' index also picks a type code and a byte length from small tables in each handler. Status lines
' and hex dumps are appended to the Memo box.
Imports System.Runtime.InteropServices

Public Class Form1
    ''' <summary>
    ''' Shared 256-byte buffer (indexes 0 to 255) used by reads, writes and erases; the largest
    ''' transfer length used by the handlers is 256, so every transfer fits.
    ''' </summary>
    Private DataBuff(255) As Byte

    ''' <summary>
    ''' Layout selectors for Dump: separate bytes, or 16-bit words built low byte first or high byte
    ''' first.
    ''' </summary>
    Private Const MODE_BYTE As Integer = 0
    Private Const MODE_LITTLE As Integer = 1
    Private Const MODE_BIG As Integer = 2

    Private Const T_MCW As Integer = 0
    Private Const T_I2C As Integer = 0
    Private Const T_SPI As Integer = 0

#Region "DLL集"
    <DllImport("epw30udll.dll", EntryPoint:="_EpwOpen", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwOpen(ByVal mode As Integer,
                                     ByVal extmode As Integer,
                                     ByVal writetime As Integer,
                                     ByVal ExtPower As Boolean) As Boolean
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwClose", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Sub _EpwClose()
    End Sub

    <DllImport("epw30udll.dll", EntryPoint:="_EpwMode", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwMode(ByVal mode As Integer,
                                     ByVal extmode As Integer,
                                     ByVal writetime As Integer) As Boolean
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwCheck", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwCheck() As Integer
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwRead", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwRead(ByVal type As Integer,
                                     ByVal adr As Integer,
                                     ByVal dat() As Byte,
                                     ByVal len As Integer,
                                     ByVal psize As Integer) As Boolean
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwCompare", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwCompare(ByVal type As Integer,
                                        ByVal adr As Integer,
                                        ByVal dat() As Byte,
                                        ByVal len As Integer,
                                        ByVal psize As Integer) As Boolean
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwChecksum", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwChecksum(ByVal type As Integer,
                                         ByVal adr As Integer,
                                         ByVal dat() As Byte,
                                         ByVal len As Integer,
                                         ByVal psize As Integer) As Integer
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwBlankChk", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwBlankChk(ByVal type As Integer,
                                         ByVal adr As Integer,
                                         ByVal dat() As Byte,
                                         ByVal len As Integer,
                                         ByVal psize As Integer) As Boolean
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwWrite", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwWrite(ByVal type As Integer,
                                      ByVal adr As Integer,
                                      ByVal dat() As Byte,
                                      ByVal len As Integer,
                                      ByVal psize As Integer) As Boolean
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwErase", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwErase(ByVal type As Integer,
                                      ByVal adr As Integer,
                                      ByVal dat() As Byte,
                                      ByVal len As Integer,
                                      ByVal psize As Integer) As Boolean
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwDllVer", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwDllVer() As Integer
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwFrmVer", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwFrmVer() As Integer
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwSetFreq", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwSetFreq(ByVal freq As Integer) As Boolean
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwGetFreq", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwGetFreq() As Integer
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwGetSwitch", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwGetSwitch() As Integer
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwSetEvent", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Sub _EpwSetEvent(ByVal evt As Integer)
    End Sub

    <DllImport("epw30udll.dll", EntryPoint:="_EpwReset", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Sub _EpwReset()
    End Sub

    <DllImport("epw30udll.dll", EntryPoint:="_EpwVpp", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwVpp() As Integer
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwDRead", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwDRead(ByVal mode As Integer,
                                      ByVal dat() As Byte,
                                      ByVal len As Integer) As Boolean
    End Function

    <DllImport("epw30udll.dll", EntryPoint:="_EpwDWrite", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function _EpwDWrite(ByVal mode As Integer,
                                       ByVal dat() As Byte,
                                       ByVal len As Integer) As Boolean
    End Function
#End Region

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Checks the first device kind at startup so GetSelectDevice finds a checked radio button
        ' before any button is pressed.
        rbMCW.Select()
    End Sub

    Private Sub Mes(ByVal str As String)
        ' Rebuilds the whole text on each call, so each message ends with CRLF and earlier output
        ' stays until ClearButton empties it.
        Memo.Text = Memo.Text + str + vbCrLf
    End Sub

    ''' <summary>
    ''' Formats len bytes as rows of 16 bytes: a four-digit hex offset, then eight columns each
    ''' built from two consecutive bytes. The inner loop always consumes 16 bytes per row, so dat
    ''' must hold len rounded up to a multiple of 16. Example: len 128 gives eight rows, offsets
    ''' 0000 to 0070.
    ''' </summary>
    Private Sub Dump(ByVal dat() As Byte, ByVal len As Integer, ByVal endian As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim str As String

        i = 0
        Do Until i >= len
            j = 0
            ' The offset is the byte index of the row's first byte, so it steps by 0x10 from row
            ' to row.
            str = i.ToString("X4") + ": "
            Do Until j >= 8

                ' Example for the bytes 12 then 34 (hex): MODE_BYTE prints "12 34", MODE_LITTLE
                ' prints "3412" and MODE_BIG prints "1234".
                Select Case endian
                    Case MODE_BYTE
                        k = dat(i)
                        str = str + k.ToString("X2") + " "
                        k = dat(i + 1)
                        str = str + k.ToString("X2") + " "
                    Case MODE_LITTLE
                        ' Multiplying the Byte by the Integer 256 widens it, so the high byte
                        ' lands in bits 8 to 15 without overflow.
                        k = (dat(i + 1) * 256) + dat(i)
                        str = str + k.ToString("X4") + " "
                    Case MODE_BIG
                        k = (dat(i) * 256) + dat(i + 1)
                        str = str + k.ToString("X4") + " "
                End Select
                ' Inserted after the fourth of eight columns, splitting each row into two halves
                ' of 8 bytes.
                If j = 3 Then
                    str = str + "- "
                End If
                ' Two bytes per column in every mode, so MODE_BYTE shows 16 two-digit values per
                ' row while the word modes show 8 four-digit values.
                i = i + 2
                j = j + 1
            Loop

            Mes(str)

        Loop
    End Sub

    ''' <summary>
    ''' Returns 0, 1 or 2 for the checked radio button inside DeviceSelect, matched by control name;
    ''' the result is both the mode passed to _EpwOpen and the index into each handler's cType and
    ''' cLen tables.
    ''' </summary>
    Private Function GetSelectDevice() As Integer
        'ラジオボタンは選択できるのはいずれか1つなので、単一選択オブジェクト
        Dim selDevice As RadioButton =
            (From rb As RadioButton In DeviceSelect.Controls.OfType(Of RadioButton)()
             Where rb.Checked).SingleOrDefault()

        Select Case selDevice.Name
            Case "rbMCW"
                Return &H0
            Case "rbI2C"
                Return &H1
            Case "rbSPI"
                Return &H2
        End Select

        ' Reached only when the checked button's name matches none of the three cases; -1 lies
        ' outside the handlers' tables.
        Return -1
    End Function

    Private Sub ClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        Memo.Text = ""
    End Sub

    Private Sub ReadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadButton.Click
        ' Indexed by device: indexes 0 and 2 use type 1, index 1 uses type 2.
        Dim [cType]() As Integer = {
                            &H1,
                            &H2,
                            &H1
                         }
        ' Transfer length in bytes by device: 128 for index 0, 256 for indexes 1 and 2; each stays
        ' within DataBuff's 256 bytes.
        Dim cLen() As Integer = {
                            &H80,
                            &H100,
                            &H100
                        }
        Dim device As Integer
        Dim endian As Integer

        device = GetSelectDevice()
        ' Opens with the device index as mode, extended mode 0, write time 50 and ExtPower False;
        ' when this fails nothing is open, so the handler returns without closing.
        If _EpwOpen(device, 0, 50, False) = False Then
            Mes("接続失敗")
            Exit Sub
        End If
        ' A zero result means no device answered; the connection is closed before returning so a
        ' later button press can open it again.
        If _EpwCheck() = 0 Then
            Mes("デバイスが見つかりません。")
            _EpwClose()
            Exit Sub
        End If
        Mes("接続成功")

        ' Reads from address 0 into DataBuff with psize 0; on failure the buffer is not dumped.
        If _EpwRead([cType](device), 0, DataBuff, cLen(device), 0) = False Then
            Mes("読出しエラーが発生しました。")
        Else
            ' Device 0 is shown as big-endian 16-bit words, matching the psize of 2 the write and
            ' erase handlers use for it; the others are shown as single bytes.
            If device = &H0 Then
                endian = MODE_BIG
            Else
                endian = MODE_BYTE
            End If

            Dump(DataBuff, cLen(device), endian)

            Mes("読出し完了")
        End If

        ' Runs after both read success and read failure, pairing the successful _EpwOpen with one
        ' _EpwClose.
        _EpwClose()

        Mes("切断完了")

    End Sub

    Private Sub WriteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriteButton.Click

        Dim [cType]() As Integer = {
                                    &H1,
                                    &H2,
                                    &H1
                                 }
        Dim cLen() As Integer = {
                            &H80,
                            &H100,
                            &H100
                                 }
        Dim device As Integer
        Dim i As Integer
        Dim endian As Integer
        Dim psize As Integer

        device = GetSelectDevice()
        ' Same open-and-check sequence as ReadButton_Click, with the same parameters.
        If _EpwOpen(device, 0, 50, False) = False Then
            Mes("接続失敗")
            Exit Sub
        End If
        If _EpwCheck() = 0 Then
            Mes("デバイスが見つかりません。")
            _EpwClose()
            Exit Sub
        End If
        Mes("接続成功")

        ' Microwire writes with a psize of 2 and the other chips with 1.
        If device = &H0 Then
            endian = MODE_BIG
            psize = 2
        Else
            endian = MODE_BYTE
            psize = 1
        End If

        ' Fills a counting pattern so each byte equals its own address; with 256 bytes the largest
        ' value is 255, which CByte accepts.
        For i = 0 To cLen(device) - 1
            DataBuff(i) = CByte(i)
        Next

        Mes("書き込みデータ:")
        ' The pattern is dumped before writing in the layout a later read would show, so the two
        ' outputs can be compared by eye.
        Dump(DataBuff, cLen(device), endian)

        ' Writes cLen bytes starting at address 0; a failure is only reported, and the connection
        ' is still closed below.
        If _EpwWrite([cType](device), 0, DataBuff, cLen(device), psize) = False Then
            Mes("書き込みエラーが発生しました。")
        Else
            Mes("書き込み完了")
        End If

        _EpwClose()

        Mes("切断完了")

    End Sub

    Private Sub EraseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EraseButton.Click

        ' Same per-device tables as in the read and write handlers; changing a device's type or
        ' length means editing all three copies.
        Dim [cType]() As Integer = {
                                    &H1,
                                    &H2,
                                    &H1
                                 }
        Dim cLen() As Integer = {
                            &H80,
                            &H100,
                            &H100
                                 }
        Dim device As Integer
        Dim psize As Integer

        device = GetSelectDevice()
        If _EpwOpen(device, 0, 50, False) = False Then
            Mes("接続失敗")
            Exit Sub
        End If
        If _EpwCheck() = 0 Then
            Mes("デバイスが見つかりません。")
            _EpwClose()
            Exit Sub
        End If
        Mes("接続成功")

        ' Same psize rule as in WriteButton_Click: 2 for device 0 and 1 for the others.
        If device = &H0 Then
            psize = 2
        Else
            psize = 1
        End If

        ' Passes DataBuff with the device's full length from address 0, in the same argument
        ' pattern as _EpwWrite; the buffer is not dumped here.
        If _EpwErase([cType](device), 0, DataBuff, cLen(device), psize) = False Then
            Mes("消去エラーが発生しました。")
        Else
            Mes("消去完了")
        End If

        ' Closed on every path that opened successfully, as in the other handlers.
        _EpwClose()

        Mes("切断完了")

    End Sub

End Class
