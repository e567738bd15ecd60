Imports TiHardwareAccess

Public Class frmStart
    ''' <summary>
    ''' This is a value type, so reading it back from a ListViewItem.Tag unboxes a copy. Any change
    ''' to that copy is lost unless it is assigned back to Tag.
    ''' </summary>
    Public Structure TI_DEVICE
        Public BUS_NUMBER As Byte
        Public DEVICE_NUMBER As Byte
        Public FUNCTION_NUMBER As Byte
        Public EEPROM_TYPE As Byte
        Public BASE_ADDRESS As UInt32 ' 32bit Physical address
        Public CLASS_CODE As Byte
        Public SUB_CLASS As Byte
        Public SSVID As UInt32
        Public INT_LINE As Byte
        Public REVISION_ID As Byte
        Public INT_PIN As Byte
        Public PROGRAMMING_INTERFACE As Byte
        Public EEPROM_SIZE As UInt32
        Public FRIENDLY_NAME As String
        Public EEPROM_PRESENT As Boolean
        Public FRIENDLY_EEPROM_TYPE As String
        Public DEVICE_ID As UInt32
        Public GP2IIC_INFO As Byte
        Public DEVICE_INFORMATION As ArrayList
        Public EEPROM_BUSY_TIMEOUT As Int32
        Public READ_1394_DATA_ADDR As Byte
        Public EEPROM_SLAVE_ADDRESS As Byte
    End Structure

    Public PCI As New HardwareAccess
    Dim Form_Size_Small As Boolean = True

    Public Sub Scan_Bus()
        'USAGE: NEED TO BE ADMIN OR HAVE UAC ACCESS DRIVER INSTALLED. SEE DOCS.

        'Bus numbers are application-allocated/configured only for those device functions that are located behind PCI
        'bridge devices. That is, the bus number is only relevant for those logical PCI busses that are 
        'bridged. PCI system designers must guarantee that each device function integrated onto a PCI bus 
        'has a unique device/function number by the time the configuration software hands over control of the 
        'machine. Therefore, the configuration software must uniquely assign a device number to each device 
        'integrated into the system. All the signals on a PCI bus are synchronous to the same reference clock.

        'Common CLASS_CODE: 0x0C, Common SUB_CLASS: 0x07
        'Class Code 0x0C = Serial bus controllers, PCI serial bus; Beside the Class Code, each class is further 
        'divided by a Sub-Class Code: 0x03 = Universal Serial Bus (USB) -> sub class id, 0x00 = UHCI -> interface

        Select Case MessageBox.Show("Welcome to the WinROM 3 BETA. Please e-mail any bugs/issues/suggestions to feedback@winrom-beta.example", "WinROM 3", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
            ' DialogResult.Cancel and MsgBoxResult.Cancel share the value 2, so this comparison
            ' matches. End exits before any bus is read.
            Case MsgBoxResult.Cancel
                End
        End Select

        Dim BusNumber As Int32 = 0
        Dim DeviceNumber As Int32 = 0

        Dim CurrentSavedValue As UInt32 = Nothing

        Dim DIVIDER As String = ControlChars.CrLf & "******" & ControlChars.CrLf & "WinROM 3" & ControlChars.CrLf & "Version: 1.00 BETA" & ControlChars.CrLf & "© 2009 Sam Porter." & ControlChars.CrLf & "All rights reserved." & ControlChars.CrLf & "******"

        ' This scans 256 buses times 32 devices, 8192 reads in all, and checks function 0 only.
        For BusNumber = 0 To 255
            For DeviceNumber = 0 To 31
                'SHOULD BE 8-BIT "Enable Bit" + 8-Bit Bus + 5-Bit Device + 3-bit Func.
                CurrentSavedValue = PCI.ReadPciDword(BusNumber, DeviceNumber, 0, 0)
                ' The dword at configuration offset 0 holds the device ID in its upper 16 bits and
                ' the vendor ID in its lower 16, so "X8" formatting puts the vendor in the last
                ' four hex digits. For example, 0xAC8D104C formats as "AC8D104C" and matches
                ' vendor 104C.
                If (CurrentSavedValue.ToString("X8").EndsWith("104C")) Then

                    Select Case CurrentSavedValue.ToString("X8")
                        ' Exit For leaves the device loop, so the remaining device numbers on this
                        ' bus are not scanned; the bus loop carries on with the next bus.
                        Case "8235104C" 'Internal Loop.
                            'PCI-7620 PC-CARD/CARDBUS CONTROLLER [8235104C]
                            Exit For
                        Case "8233104C" 'Internal Loop.
                            'UNKNOWN DEVICE [8233104C]
                            Exit For
                        Case "823F104C" 'Internal Loop.
                            'UNKNOWN DEVICE [823F104C]
                            Exit For
                    End Select

                    'Intitalize the device and add to the array.
                    Dim TI_Card As New TI_DEVICE
                    ' Every device starts at 0xA0, the first entry of the 0xA0 to 0xA7 choices in
                    ' ToolStripComboBox1.
                    TI_Card.EEPROM_SLAVE_ADDRESS = &HA0  'First EEPROM address
                    TI_Card.EEPROM_BUSY_TIMEOUT = 20
                    TI_Card.DEVICE_INFORMATION = New ArrayList

                    'Connection and location
                    TI_Card.BUS_NUMBER = CByte(BusNumber) '0xFF = 255  0x1F = 31
                    TI_Card.DEVICE_NUMBER = CByte(DeviceNumber)
                    TI_Card.FUNCTION_NUMBER = 0

                    'Device ID
                    TI_Card.DEVICE_ID = CurrentSavedValue
                    TI_Card.DEVICE_INFORMATION.Add("Device ID: " & TI_Card.DEVICE_ID.ToString("X8") & "h")

                    'Interrupt Pin and Line
                    TI_Card.INT_PIN = PCI.ReadPciByte(BusNumber, DeviceNumber, 0, &H3D)
                    TI_Card.INT_LINE = PCI.ReadPciByte(BusNumber, DeviceNumber, 0, &H3C)
                    ' Values are shown in decimal, padded to two digits.
                    TI_Card.DEVICE_INFORMATION.Add("Interrupt Line: " & TI_Card.INT_LINE.ToString.PadLeft(2, "0") & " | Interrupt Pin: " & TI_Card.INT_PIN.ToString.PadLeft(2, "0"))

                    'Sub-System Vendor ID
                    TI_Card.SSVID = PCI.ReadPciDword(BusNumber, DeviceNumber, 0, &H40)
                    TI_Card.DEVICE_INFORMATION.Add("Subsystem VID: " & TI_Card.SSVID.ToString("X8") & "h")

                    'Base Class, Sub Class
                    TI_Card.CLASS_CODE = PCI.ReadPciByte(BusNumber, DeviceNumber, 0, &HB)
                    TI_Card.SUB_CLASS = PCI.ReadPciByte(BusNumber, DeviceNumber, 0, &HA)
                    ' Class values are shown in decimal padded to three digits, so class 0x0C
                    ' shows as "012".
                    TI_Card.DEVICE_INFORMATION.Add("Base Class: " & TI_Card.CLASS_CODE.ToString.PadLeft(3, "0") & " | Sub Class: " & TI_Card.SUB_CLASS.ToString.PadLeft(3, "0"))

                    'Memory Base address, used against EEPROM
                    TI_Card.BASE_ADDRESS = (PCI.ReadPciDword(BusNumber, DeviceNumber, 0, &H10) And Not &HF)
                    TI_Card.DEVICE_INFORMATION.Add("Base Address 0: " & TI_Card.BASE_ADDRESS.ToString("X8") & "h")

                    'Revision ID
                    TI_Card.REVISION_ID = PCI.ReadPciByte(BusNumber, DeviceNumber, 0, &H8)
                    TI_Card.DEVICE_INFORMATION.Add("Silicon Revision ID: " & TI_Card.REVISION_ID)

                    'EEPROM TYPE
                    TI_Card.EEPROM_TYPE = Get_EEPROM_Type(CurrentSavedValue)
                    TI_Card.DEVICE_INFORMATION.Add("EEPROM Type: " & TI_Card.EEPROM_TYPE)

                    'Name
                    TI_Card.FRIENDLY_NAME = DevIDLookup(CurrentSavedValue)

                    'EEPROM Present
                    TI_Card.EEPROM_PRESENT = Get_EEPROM_Present(TI_Card)
                    TI_Card.DEVICE_INFORMATION.Add("EEPROM Present: " & TI_Card.EEPROM_PRESENT)

                    TI_Card.FRIENDLY_EEPROM_TYPE = Get_Friendly_EEPROM_Type(TI_Card)
                    TI_Card.DEVICE_INFORMATION.Add("EEPROM Access Method: " & TI_Card.FRIENDLY_EEPROM_TYPE)

                    TI_Card.DEVICE_INFORMATION.Add(DIVIDER)

                    If TI_Card.EEPROM_TYPE = 3 Then
                        ' The original byte at configuration offset 0xF0 is saved before 0x08 is
                        ' written, so frmStart_FormClosing can put it back. Only type 3 devices
                        ' are changed here.
                        TI_Card.GP2IIC_INFO = (PCI.ReadPciByte(TI_Card.BUS_NUMBER, TI_Card.DEVICE_NUMBER, TI_Card.FUNCTION_NUMBER, &HF0))
                        PCI.WritePciByte(TI_Card.BUS_NUMBER, TI_Card.DEVICE_NUMBER, TI_Card.FUNCTION_NUMBER, &HF0, &H8)
                        'Faster setup time probably.
                        TI_Card.READ_1394_DATA_ADDR = &HFE
                    End If

                    'PLACE INTO LIST
                    Dim ListViewItemLocal As New ListViewItem
                    With ListViewItemLocal
                        .Text = TI_Card.FRIENDLY_NAME 'Friendly Name

                        .Tag = TI_Card 'Sets the tag.
                        If TI_Card.EEPROM_PRESENT Then
                            .ImageIndex = 0
                            .ToolTipText = "Bus: " & TI_Card.BUS_NUMBER.ToString & " | Device: " & TI_Card.DEVICE_NUMBER.ToString & ControlChars.CrLf & "Right click to view/hide device information"
                            ListViewItemLocal.ForeColor = Color.Black
                            ListViewItemLocal.Font = New Font("Tahoma", 10, FontStyle.Regular)
                        Else
                            .ImageIndex = 1
                            .ToolTipText = "Bus: " & TI_Card.BUS_NUMBER.ToString & " | Device: " & TI_Card.DEVICE_NUMBER.ToString & ControlChars.CrLf & "No EEPROM was found for this device" & ControlChars.CrLf & "Right click to view/hide device information"
                            ListViewItemLocal.ForeColor = Color.Red
                            ListViewItemLocal.Font = New Font("Tahoma", 10, FontStyle.Italic)
                        End If
                    End With

                    ' Type 2 devices are reported and left out of the list, so they never reach
                    ' the detail window or the restore step on close.
                    If TI_Card.EEPROM_TYPE <> 2 Then
                        'Add to listview
                        ListView1.Items.Add(ListViewItemLocal)
                    Else 'NOT SUPPORTED YET.
                        MessageBox.Show("WinROM does not support the Texas Instruments " & TI_Card.FRIENDLY_NAME & ".", "WinROM3", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            Next DeviceNumber
        Next BusNumber

        'Check if no devices were found.
        Select Case ListView1.Items.Count
            ' End exits the process when nothing was listed. This includes a system whose only
            ' matches were type 2 devices.
            Case 0
                MessageBox.Show("No supported Texas Instruments devices found. Click 'OK' to exit WinROM.", "WinROM 3", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
            Case 1 'Single device found. No need for plurality
                GroupBox1.Text = ListView1.Items.Count.ToString & " Device Found"
            Case Else 'Multiple devices found
                GroupBox1.Text = ListView1.Items.Count.ToString & " Devices Found"
        End Select

    End Sub
    'Populate the device information in the textbox.
    Public Sub Populate_Device_Information()
        ' The box is cleared first, so a change that leaves nothing selected shows an empty box.
        RichTextBox1.Text = ""
        Dim LVI As ListViewItem = Nothing

        ''Select the item(s)
        For Each LVI In ListView1.SelectedItems
            If LVI.Selected Then
                Console.WriteLine("Updating DeviceInfo")

                ' This is a read-only copy, so nothing needs writing back.
                Dim DevInfo As TI_DEVICE = LVI.Tag

                Dim CollStr As String = Nothing
                For Each CollStr In DevInfo.DEVICE_INFORMATION
                    RichTextBox1.AppendText(CollStr & ControlChars.CrLf)
                Next
            End If
        Next
    End Sub
    'Texas Instruments Part Number from Device ID
    Public Function DevIDLookup(ByVal DevID As UInt32) As String
        'PCI/PCI-X/CardBus

        Select Case DevID.ToString("X8")
            Case "AC8D104C"
                Return "PCIxx20"
            Case "AC46104C"
                Return "PCI4520"
                'SubVendID AC8F104C
            Case "AC8F104C"
                Return "UltraMedia"
                'DevID 8232104 (XIO3130) SubDevID 104C 8232
            Case "8020104C"
                Return "TSB12LV26"
            Case "AC8E104C"
                Return "PCIxx20"
            Case "AC41104C"
                Return "PCI4410"
            Case "AC48104C"
                Return "PCI7610"
            Case "AC4A104C"
                Return "PCI7x10 SC"
            Case "AC4B104C"
                Return "PCI7x10 SD/MMC"
            Case "AC4C104C"
                Return "PCI7x10 MS"
            Case "AC54104C"
                Return "PCI1620"
            Case "AC55104C"
                Return "PCI1520"
            Case "AC50104C"
                Return "PCI1410"
            Case "AC51104C"
                Return "PCI1420"
            Case "AC49104C"
                Return "PCI7410"
            Case "AC47104C"
                Return "PCI7510"
            Case "AC56104C"
                Return "PCI1510"
            Case "AC44104C"
                Return "PCI4510"
            Case "AC42104C"
                Return "PCI4451"
            Case "AC35104C"
                Return "PCI1225"
            Case "8019104C"
                Return "TSB12LV23"
            Case "8021104C"
                Return "TSB43AA22"
            Case "8022104C"
                Return "TSB12LV27"
            Case "8023104C"
                Return "TSB43AB22"
            Case "8026104C"
                Return "TSB43AB21"
            Case "8024104C"
                Return "TSB43AB23"
            Case "8025104C"
                Return "TSB82AA2"
            Case "8031104C"
                Return "PCI7x21"
            Case "AC1C104C"
                Return "PCI1225"
            Case "8231104C" 'XIO2
                Return " XIO2x00"
            Case "8235104C"
                Return " XIO2x00"
            Case "8033104C"
                Return "Flash Media Controller"
            Case "8032104C"
                Return "7x21 1394 Controller"
            Case "8034104C"
                Return "SD Host Controller"
            Case "8035104C"
                Return "Smart Card Controller"
            Case "8039104C"
                Return "PCIxx12"
            Case "8036104C"
                Return "PCIx515"
            Case "AC52104C"
                Return "PCI1451B"
            Case "AC41104C"
                Return "PCI4410"
            Case "8232104C"
                Return "XIO3130"
            Case "823E104C"
                Return "XIO2213"
            Case "8240104C"
                Return "XIO2001"
            Case "8241104C"
                Return "TUSB7340"
            Case Else
                Return "Unknown"
        End Select

    End Function
    'Retrieve the EEPROM type from device ID.
    Public Function Get_EEPROM_Type(ByVal DevID As UInt32) As Byte
        ' Codes 1 and 3 select the presence check, 2 marks a device that is reported but not
        ' listed, and 0 covers IDs not listed here.
        Select Case DevID.ToString("X8")
            Case "AC8D104C"     '      Serial      PCIXX20 (PCI 1220/1/1420/1520/1620)
                Return 1
            Case "AC46104C"     '      Serial      PCI4520
                Return 1
            Case "AC40104C"     '      Serial      PCI 4450
                Return 2
            Case "AC1B104C"     '      Serial      PCI1130
                Return 2
            Case "AC52104C"     '      Serial      *PCI1451B
                Return 2
            Case "8020104C"     '      Serial      TSB12LV26
                Return 3
            Case "AC8E104C"     '      Serial      PCIXX20*
                Return 1
            Case "AC41104C"     '      ???         PCI4410
                Return 4
            Case "AC48104C"     '      Parralel    PCI7610
                Return 1
            Case "AC54104C"     '      Parralel    PCI1620
                Return 1
            Case "AC55104C"     '      Parralel    PCI1520
                Return 1
            Case "AC50104C"     '      Parralel    PCI1410
                Return 1
            Case "AC51104C"     '      Parralel    PCI1420
                Return 1
            Case "AC49104C"     '      Parralel    PCI7410
                Return 1
            Case "AC47104C"     '      Parralel    PCI7510
                Return 1
            Case "AC56104C"     '      Parralel    PCI1510
                Return 1
            Case "AC44104C"     '      Parralel    PCI4510
                Return 1
            Case "AC42104C"     '      Serial      PCI4451
                Return 2
            Case "AC35104C"     '      Serial      PCI1225
                Return 1
            Case "AC19104C"     '      ???         Parralel    PCI1130
                Return 1
            Case "8019104C", "8021104C", "8022104C", "8023104C", "8026104C" 'GP2IIC 1394
                Return 3
            Case "8024104C" 'C    3       Serial       TSB43AB23 Has 0x9C
                Return 3
            Case "8025104C" '3.2
                Return 3
            Case "8031104C" 'c      1       Serial  PCI7x21
                Return 1
            Case "AC1C104C" 'C          3       SERIAL       PCI1225
                Return 1
            Case "AC1A104C" 'c      1       Serial       PCI1131
                Return 1
            Case "8231104C" 'GP2 XIO2001/2 (PCI - 7540 (8235104C))
                Return 1
            Case "8235104C"
                Return 3 'Needs to be changed
            Case "8036104C" 'C      1       Serial       PCI7x3x (PCI 1633)
                Return 1
            Case "8039104C" 'C      1       Serial       PCI7x12
                Return 1
            Case "8232104C" 'GP1IIC XIO3130
                Return 1
            Case "823E104C" 'GP1IIC XIO2213
                Return 1
            Case "8240104C" 'GP5IIC XIO2001
                Return 1
            Case "8241104C"
                Return 1
            Case Else
                Return &H0
        End Select
    End Function
    'Retrieve whether EEPROM is present.
    Private Function Get_EEPROM_Present(ByRef Local_Device As TI_DEVICE) As Boolean
        ' The presence flag is bit 3 of configuration byte 0xB3, so 0x08 gives True and 0x00 gives
        ' False. Types other than 1 and 3 reach the end of the function and return False, the
        ' Boolean default.
        If Local_Device.EEPROM_TYPE = 1 Then    'GP1 Cardbus
            Dim Local_REG As Byte = PCI.ReadPciByte(Local_Device.BUS_NUMBER, Local_Device.DEVICE_NUMBER, Local_Device.FUNCTION_NUMBER, &HB3)
            'CHECK BIT 3
            If ((Local_REG And 8) = 8) Then
                'EEPROM is present, since bit is a 1.
                Return True
            Else 'EEPROM is not present, as the bit is a zero.
                Return False
            End If
        ElseIf Local_Device.EEPROM_TYPE = 3 Then 'GP2IIC
            'READ BIT 24
            Dim Local_REG As UInt32 = PCI.ReadMemoryDword(Local_Device.BASE_ADDRESS)
            ' Bit 24 of the first dword at BAR0 is the presence flag. For example, 0x01000000
            ' gives True.
            If (Local_REG And &H1000000) = &H1000000 Then
                'EEPROM is present, since bit is a 1.
                Return True
            Else 'EEPROM is not present, as the bit is a zero.
                Return False
            End If
        End If

    End Function
    'Generate friendly EEPROM type via the raw EEPROM_TYPE type
    Private Function Get_Friendly_EEPROM_Type(ByRef Local_Device As TI_DEVICE) As String
        ' Type 2 and any unrecognised type both read "Unknown".
        Select Case Local_Device.EEPROM_TYPE
            Case 1
                Return "Generic CardBus"
            Case 2
                Return "Unknown"
            Case 3
                Return "Generic OHCI"
            Case Else
                Return "Unknown"
        End Select
    End Function
    'Handles when a device is double clicked.
    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor paint before the thread starts.
        Application.DoEvents()
        View_EEPROM_Details_Form()
        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub
    'Start viewing/editing the device via the thread.
    Public Sub View_EEPROM_Details_Form()
        'Create the form.
        Dim LVI As ListViewItem = Nothing
        Dim LocalTIDevice As TI_DEVICE
        For Each LVI In ListView1.SelectedItems
            'Set the tag to the local TI device.

            ' The copy is enough here because nothing is written back.
            LocalTIDevice = LVI.Tag

            ' Exit Sub stops at the first selected device without an EEPROM. MultiSelect is False,
            ' so at most one item is selected.
            If LocalTIDevice.EEPROM_PRESENT = False Then
                MessageBox.Show("No EEPROM was found for this device.", "WinROM 3", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            'Start the thread (pass the current TI device info to the device info)
            Dim frmViewDetailsThread As New Threading.Thread(AddressOf Thread_Start)
            'Sets the thread as background.
            frmViewDetailsThread.IsBackground = True
            'Set the single thread mode.
            frmViewDetailsThread.SetApartmentState(Threading.ApartmentState.STA)
            'Loads the thread with info from the selected row.
            frmViewDetailsThread.Start(LVI.Tag)
        Next
    End Sub
    'Starts frmViewDetails thread, passing the current information.
    Public Sub Thread_Start(ByVal Local_Device As Object)
        Dim frmViewDetails_INST As New frmViewDetails
        frmViewDetails_INST.Tag = Local_Device
        ' Application.Run blocks this thread until the detail form closes.
        Application.Run(frmViewDetails_INST)
    End Sub
    'Cleanup.
    Private Sub frmStart_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'Set all devices to GP2IIC Closed.  
        'First cycle thought the devices.
        Dim LVI As ListViewItem = Nothing
        Dim LocalTIDevice As New TI_DEVICE

        For Each LVI In ListView1.Items
            'Set the tag to the local TI device.
            LocalTIDevice = LVI.Tag

            If LocalTIDevice.EEPROM_TYPE = 3 Then 'Generic OHCI
                ' This puts back the byte saved during the scan. Only listed type 3 devices were
                ' written, so these are the only ones restored.
                PCI.WritePciByte(LocalTIDevice.BUS_NUMBER, LocalTIDevice.DEVICE_NUMBER, LocalTIDevice.FUNCTION_NUMBER, &HF0, LocalTIDevice.GP2IIC_INFO)
            End If
        Next

    End Sub
    'Bug in VB if Alt is pressed, then the main window loses it's active state.
    Private Sub frmStart_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview is True on this form, so these keys reach it even while the list has focus.
        If e.Alt Then
            Select Case e.KeyCode
                Case Keys.Z 'Show screen metrix.
                    MessageBox.Show(Me.Size.ToString)
                Case Keys.B 'batch burn
                    MessageBox.Show("Batch programing is not currently implemented.", "Batch Burn", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
        End If
    End Sub
    'Implement single EEPROM mode.
    Private Sub WinROM3_START_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form opens at height 203, showing only the Devices group. MaximumSize allows growing
        ' to 382 to reveal Device Information.
        Me.Size = New System.Drawing.Size(286, 203)

        'Update the buffer.
        Me.DoubleBuffered = True

        For Each Arg As String In System.Environment.GetCommandLineArgs
            If Arg.ToUpper = "/DEBUG" Then
            End If
            If Arg.ToUpper = "/NOTHANKS" Then
            End If
        Next

        Scan_Bus()
    End Sub
    'Sets the tolltip for the rightclickable item
    Private Sub ListView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            If ListView1.FocusedItem IsNot Nothing Then
                If ListView1.SelectedItems.Count > 0 Then
                    ContextMenuStrip1.Show(ListView1, New Point(e.X, e.Y))

                    Dim SelectedItem As ListViewItem
                    Dim SelectedTIItem As TI_DEVICE
                    ' The menu header and slave-address submenu use the item under the cursor, or
                    ' the focused item where no item is under the cursor.
                    SelectedItem = ListView1.GetItemAt(e.X, e.Y)
                    If SelectedItem Is Nothing Then SelectedItem = ListView1.FocusedItem
                    SelectedTIItem = SelectedItem.Tag

                    DeviceNameToolStripMenuItem.Text = "Texas Instruments " & SelectedTIItem.FRIENDLY_NAME


                    If SelectedTIItem.EEPROM_PRESENT = False Then
                        ' Devices without an EEPROM do not offer the slave-address submenu.
                        EEPROMSlaveAddressToolStripMenuItem.Visible = False
                    Else
                        EEPROMSlaveAddressToolStripMenuItem.Visible = True
                    End If

                    ' The item is re-read from Tag and written back unchanged; the menu only
                    ' reflects that item.
                    SelectedItem.Tag = SelectedTIItem
                End If
            End If
        End If

    End Sub
    'Show the device information.
    Private Sub ShowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowToolStripMenuItem.Click
        Me.Size = New System.Drawing.Size(286, 382)
        Form_Size_Small = False
    End Sub
    'Hide the device information.
    Private Sub HideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideToolStripMenuItem.Click
        Me.Size = New System.Drawing.Size(286, 203)
        Form_Size_Small = True
    End Sub
    'Select the item.
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' This runs on every selection change, including deselection.
        Populate_Device_Information()
    End Sub
    'Change the EEPROM Slave Address
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged

        If Not ListView1.FocusedItem Is Nothing Then
            If ListView1.SelectedItems.Count > 0 Then
                Dim SelectedItem As ListViewItem
                Dim SelectedTIItem As TI_DEVICE
                SelectedItem = ListView1.SelectedItems(0)
                SelectedTIItem = SelectedItem.Tag

                'Set the EEPROM Slave Address
                SelectedTIItem.EEPROM_SLAVE_ADDRESS = Byte.Parse(ToolStripComboBox1.Text.Substring(2, 2), System.Globalization.NumberStyles.HexNumber)
                ToolStripMenuItem2.Text = ToolStripComboBox1.Text

                ' Writing the copy back is required; without it the new slave address would be
                ' dropped because the structure was unboxed by value.
                SelectedItem.Tag = SelectedTIItem
            End If
        End If
    End Sub
End Class
