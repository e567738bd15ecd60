Imports TiHardwareAccess

Public Class frmViewDetails
    ' The device comes from frmStart through Tag. This form runs on its own thread, so it reads the
    ' EEPROM through its own HardwareAccess.
    Dim TI_Device As frmStart.TI_DEVICE
    Dim PCI As New HardwareAccess
    Dim EEPROM_DATA(255) As Byte

    Private Sub frmViewDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TI_Device = Me.Tag
        Me.Text = "Texas Instruments " & TI_Device.FRIENDLY_NAME
        Read_EEPROM()
    End Sub
    'Read word index 00h to FFh and show them, sixteen a line, each line led by its offset.
    Public Sub Read_EEPROM()
        TextBox1.Text = ""
        ' Generic OHCI devices return read data at READ_1394_DATA_ADDR, the others at B0h.
        Dim Data_Address As Byte = If(TI_Device.EEPROM_TYPE = 3, TI_Device.READ_1394_DATA_ADDR, &HB0)
        For Index As Int32 = 0 To 255
            If Not EEPROM_Transfer(Index, 1) Then Exit Sub
            EEPROM_DATA(Index) = PCI.ReadPciByte(TI_Device.BUS_NUMBER, TI_Device.DEVICE_NUMBER, TI_Device.FUNCTION_NUMBER, Data_Address)
        Next
        Dim Dump As New System.Text.StringBuilder
        For Index As Int32 = 0 To 255
            If Index Mod 16 = 0 Then Dump.Append(Index.ToString("X2") & ":")
            Dump.Append(" " & EEPROM_DATA(Index).ToString("X2"))
            If Index Mod 16 = 15 Then Dump.Append(ControlChars.CrLf)
        Next
        TextBox1.Text = Dump.ToString
    End Sub
    'Serial-bus transfer of one word index: B1h takes the index, B2h the slave address with bit 0
    'set for a read, then B3h bit 5 (REQBUSY) is polled. False when no EEPROM answered.
    Private Function EEPROM_Transfer(ByVal Index As Byte, ByVal Read As Byte) As Boolean
        PCI.WritePciByte(TI_Device.BUS_NUMBER, TI_Device.DEVICE_NUMBER, TI_Device.FUNCTION_NUMBER, &HB1, Index)
        PCI.WritePciByte(TI_Device.BUS_NUMBER, TI_Device.DEVICE_NUMBER, TI_Device.FUNCTION_NUMBER, &HB2, (TI_Device.EEPROM_SLAVE_ADDRESS And &HFE) Or Read)
        Dim Status As Byte
        For Count As Int32 = 0 To TI_Device.EEPROM_BUSY_TIMEOUT
            Status = PCI.ReadPciByte(TI_Device.BUS_NUMBER, TI_Device.DEVICE_NUMBER, TI_Device.FUNCTION_NUMBER, &HB3)
            If (Status And &H20) = 0 Then Exit For
            Threading.Thread.Sleep(1)
        Next
        'Bit 0 (REQ_ERR) tells that no device answered.
        If (Status And &H21) = 0 Then Return True
        MessageBox.Show("The EEPROM of the Texas Instruments " & TI_Device.FRIENDLY_NAME & " did not answer at slave address 0x" & TI_Device.EEPROM_SLAVE_ADDRESS.ToString("X2") & ".", "WinROM 3", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return False
    End Function
    'Write the bytes that were changed, then show what the EEPROM holds.
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim New_Data As Byte() = EEPROM_DATA.Clone
        Dim Index As Int32 = 0
        For Each Line As String In TextBox1.Lines
            Dim Fields As String() = Line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            'The first field is the line's offset.
            For Each Field As String In Fields.Skip(1)
                If Index > 255 Then Exit For
                If Field.Length <> 2 OrElse Not Byte.TryParse(Field, System.Globalization.NumberStyles.HexNumber, Nothing, New_Data(Index)) Then
                    MessageBox.Show("""" & Field & """ is not a byte of two hex digits. Nothing was written.", "WinROM 3", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                Index += 1
            Next
        Next
        For Index = 0 To 255
            If New_Data(Index) <> EEPROM_DATA(Index) Then
                PCI.WritePciByte(TI_Device.BUS_NUMBER, TI_Device.DEVICE_NUMBER, TI_Device.FUNCTION_NUMBER, &HB0, New_Data(Index))
                If Not EEPROM_Transfer(Index, 0) Then Exit For
            End If
        Next
        Read_EEPROM()
    End Sub
End Class
