''' <summary>
''' Tests that open frmViewDetails as frmStart does, handing it the listed device through Tag, and
''' check its dump, its write path and its answer to a missing EEPROM. A write made here lands in
''' the shared EEPROM pages and lasts for the rest of the process.
''' </summary>
Public Class frmViewDetailsTests
    'Opens the EEPROM window on the listed device, with the Tag that frmStart hands over.
    Private Shared Function View(ByVal Main As frmStart, ByVal Name As String) As frmViewDetails
        Dim Details As New frmViewDetails
        Details.Tag = SelectDevice(Main, Name).Tag
        ' Show runs Load, which reads the EEPROM at once, so Answering must be running to dismiss
        ' any warning.
        Answering(AddressOf Details.Show)
        Return Details
    End Function

    <Fact>
    Public Sub Opening_shows_the_EEPROM_of_a_CardBus_and_an_OHCI_device()
        Run(Sub(Main)
                Using Details As frmViewDetails = View(Main, "PCIxx20")
                    Assert.Equal("Texas Instruments PCIxx20", Details.Text)
                    ' 256 bytes at sixteen a line give 16 lines with text.
                    Assert.Equal(16, Details.TextBox1.Lines.Count(Function(L) L <> ""))
                    Assert.Equal("00: 11 22 33 44 FF FF FF FF FF FF FF FF FF FF FF FF", Details.TextBox1.Lines(0))
                    Assert.Equal("F0: FF FF FF FF FF FF FF FF FF FF FF FF FF FF FF FF", Details.TextBox1.Lines(15))
                End Using
                Using Details As frmViewDetails = View(Main, "TSB43AB22")
                    Assert.Equal("00: 55 66 77 88 FF FF FF FF FF FF FF FF FF FF FF FF", Details.TextBox1.Lines(0))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Write_stores_the_changed_bytes_and_refuses_a_bad_one()
        Run(Sub(Main)
                Using Details As frmViewDetails = View(Main, "PCIxx20")
                    Dim Lines As String() = Details.TextBox1.Lines
                    ' This changes bytes 20h and 2Fh, so Button1 writes just those two and then
                    ' reads the EEPROM again.
                    Lines(2) = "20: 5A FF FF FF FF FF FF FF FF FF FF FF FF FF FF C3"
                    Details.TextBox1.Lines = Lines
                    Details.Button1.PerformClick()
                    ' "5" has one digit. Every field is checked before anything is written, so the
                    ' earlier 5Ah stays, as the fresh window shows.
                    Lines(2) = "20: 00 FF FF FF FF FF FF FF FF FF FF FF FF FF FF 5"
                    Details.TextBox1.Lines = Lines
                    Answering(AddressOf Details.Button1.PerformClick)
                    Assert.Equal({"""5"" is not a byte of two hex digits. Nothing was written."}, Answered)
                End Using
                Using Details As frmViewDetails = View(Main, "PCIxx20")
                    Assert.Equal("20: 5A FF FF FF FF FF FF FF FF FF FF FF FF FF FF C3", Details.TextBox1.Lines(2))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub A_slave_address_with_no_EEPROM_gets_a_message_and_no_dump()
        Run(Sub(Main)
                SelectDevice(Main, "PCIxx20")
                ' The device file gives no EEPROM at A4h, so the transfer sets REQ_ERR.
                ' Read_EEPROM then stops before it builds the dump.
                Main.ToolStripComboBox1.SelectedIndex = 4
                Using Details As frmViewDetails = View(Main, "PCIxx20")
                    Assert.Equal({"The EEPROM of the Texas Instruments PCIxx20 did not answer at slave address 0xA4."}, Answered)
                    Assert.Equal("", Details.TextBox1.Text)
                End Using
            End Sub)
    End Sub
End Class
