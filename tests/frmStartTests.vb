''' <summary>
''' Tests that start frmStart on the tests' device file through TestMachine.Run and check its scan,
''' its device details, the slave address menu, the restore on close, the window sizes and the
''' context menu. Every HardwareAccess in the process shares one set of pages, so a test that
''' changes the bus must put it back for the tests after it.
''' </summary>
Public Class frmStartTests
    ''' <summary>
    ''' List items carry the device record in Tag, so the tests read it back from there.
    ''' </summary>
    Private Shared Function Device(ByVal Item As ListViewItem) As frmStart.TI_DEVICE
        Return Item.Tag
    End Function

    <Fact>
    Public Sub Scan_lists_the_supported_devices_and_warns_of_type_2()
        Run(Sub(Main)
                Dim Items As ListViewItem() = Main.ListView1.Items.Cast(Of ListViewItem).ToArray
                'The other vendor, the type 2 device and the PCI4520 behind the 8235104C are not listed.
                Assert.Equal({"PCIxx20", "PCI1520", "PCI1225", "TSB43AB22", "TSB12LV26"}, Items.Select(Function(I) I.Text))
                Assert.Equal("5 Devices Found", Main.GroupBox1.Text)
                Assert.Equal({True, False, True, True, False}, Items.Select(Function(I) Device(I).EEPROM_PRESENT))
                Assert.Equal({0, 1, 0, 0, 1}, Items.Select(Function(I) I.ImageIndex))
                Assert.Equal(Color.Red, Items(1).ForeColor)
                ' Answered holds the texts of the boxes shown while Load scanned the bus: the
                ' welcome and the unsupported PCI1451B.
                Assert.Equal(2, Answered.Count)
                Assert.StartsWith("Welcome to the WinROM 3 BETA", Answered(0))
                Assert.Equal("WinROM does not support the Texas Instruments PCI1451B.", Answered(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub One_device_found_is_singular()
        'Empty the slots of all TI devices but the PCIxx20 for this scan.
        Dim Hidden As Int32()() = {New Int32() {0, 3}, New Int32() {0, 4}, New Int32() {0, 5}, New Int32() {1, 0}, New Int32() {1, 1}}
        For Each Slot As Int32() In Hidden
            ' Offset 0 is the low byte of the vendor ID. FFh there stops these slots reading as
            ' vendor 104Ch, and the shared pages carry the change into frmStart's scan.
            PCI.WritePciByte(Slot(0), Slot(1), 0, 0, &HFF)
        Next
        Try
            Run(Sub(Main) Assert.Equal("1 Device Found", Main.GroupBox1.Text))
        Finally
            ' Putting 4Ch back restores the full bus for the tests that follow.
            For Each Slot As Int32() In Hidden
                PCI.WritePciByte(Slot(0), Slot(1), 0, 0, &H4C)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Selecting_a_device_shows_its_information()
        Run(Sub(Main)
                SelectDevice(Main, "PCIxx20")
                Dim Lines As String() = Main.RichTextBox1.Lines
                ' The config dwords are read little-endian, so the device ID sits in the high word
                ' and the vendor ID in the low word.
                Assert.Equal("Device ID: AC8D104Ch", Lines(0))
                'The line comes from 3Ch, the pin from 3Dh.
                Assert.Equal("Interrupt Line: 11 | Interrupt Pin: 01", Lines(1))
                Assert.Equal("Subsystem VID: 5678104Ch", Lines(2))
                Assert.Equal("Base Class: 006 | Sub Class: 007", Lines(3))
                Assert.Equal("Base Address 0: E0000000h", Lines(4))
                Assert.Contains("EEPROM Access Method: Generic CardBus", Lines)
            End Sub)
    End Sub

    <Fact>
    Public Sub Choosing_a_slave_address_stores_it_on_the_selected_device()
        Run(Sub(Main)
                Dim Item As ListViewItem = SelectDevice(Main, "TSB43AB22")
                Main.ToolStripComboBox1.SelectedIndex = 2
                ' Entry 2 of the combo box stores A2h on the selected device only; the first
                ' listed device keeps A0h.
                Assert.Equal(Of Byte)(&HA2, Device(Item).EEPROM_SLAVE_ADDRESS)
                Assert.Equal("0xA2", Main.ToolStripMenuItem2.Text)
                Assert.Equal(Of Byte)(&HA0, Device(Main.ListView1.Items(0)).EEPROM_SLAVE_ADDRESS)
            End Sub)
    End Sub

    <Fact>
    Public Sub Closing_puts_back_the_F0h_byte_of_type_3_devices()
        Dim Main As frmStart = Start()
        ' While the window is open, F0h holds 08h. With bit 3 set, the bus returns EEPROM read
        ' data at FEh.
        Assert.Equal(Of Byte)(&H8, PCI.ReadPciByte(1, 0, 0, &HF0))
        Main.Close()
        Assert.Equal(Of Byte)(&H41, PCI.ReadPciByte(1, 0, 0, &HF0))
    End Sub

    <Fact>
    Public Sub Show_and_Hide_resize_the_window()
        Run(Sub(Main)
                ' Show grows only the height; Hide brings back the starting size.
                Assert.Equal(New Size(286, 203), Main.Size)
                Main.ShowToolStripMenuItem.PerformClick()
                Assert.Equal(New Size(286, 382), Main.Size)
                Main.HideToolStripMenuItem.PerformClick()
                Assert.Equal(New Size(286, 203), Main.Size)
            End Sub)
    End Sub

    <Fact>
    Public Sub Right_click_on_blank_list_space_opens_the_menu_for_the_selected_device()
        Run(Sub(Main)
                SelectDevice(Main, "PCI1520")
                ' The point sits 5 pixels above the bottom of the list. The null from GetItemAt
                ' proves no item lies under it.
                Dim Blank As New MouseEventArgs(MouseButtons.Right, 1, 5, Main.ListView1.ClientSize.Height - 5, 0)
                Assert.Null(Main.ListView1.GetItemAt(Blank.X, Blank.Y))
                ' OnMouseDown is protected, so reflection raises the click as a real right-click
                ' would.
                GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main.ListView1, {Blank})
                Assert.Equal("Texas Instruments PCI1520", Main.DeviceNameToolStripMenuItem.Text)
                ' Closing the menu keeps it from staying open after the test.
                Main.ContextMenuStrip1.Close()
            End Sub)
    End Sub
End Class
