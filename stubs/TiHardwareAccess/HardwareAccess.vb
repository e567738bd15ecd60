' Stand-in for the TiHardwareAccess PCI driver library, which reaches the real PCI bus through a
' kernel driver. It plays a PCI bus from a plain text file named by the environment variable
' TI_PCI_DEVICES (README.md gives its lines), read once per process and shared by every instance,
' as real hardware is. A location the file does not give reads all ones, as an empty slot does.
Namespace TiHardwareAccess
    Public Class HardwareAccess
        Private Shared Pages As Dictionary(Of String, Byte())
        Private Shared ReadOnly Gate As New Object

        Public Function ReadPciDword(ByVal Bus As Int32, ByVal Device As Int32, ByVal FunctionNumber As Int32, ByVal Offset As Int32) As UInt32
            Return ReadDword(ConfigPage(Bus, Device, FunctionNumber), Offset)
        End Function

        Public Function ReadPciByte(ByVal Bus As Int32, ByVal Device As Int32, ByVal FunctionNumber As Int32, ByVal Offset As Int32) As Byte
            Return ReadByte(ConfigPage(Bus, Device, FunctionNumber), Offset)
        End Function

        'A write to B2h (serial-bus slave address, bit 0 set for a read) carries out the transfer.
        Public Sub WritePciByte(ByVal Bus As Int32, ByVal Device As Int32, ByVal FunctionNumber As Int32, ByVal Offset As Int32, ByVal Value As Byte)
            SyncLock Gate
                Dim Config As Byte() = Page(ConfigPage(Bus, Device, FunctionNumber), True)
                Config(Offset) = Value
                If Offset = &HB2 Then
                    Dim Eeprom As Byte() = Page(EepromPage(Bus, Device, FunctionNumber, Value And &HFE), False)
                    Dim Status As Byte = Config(&HB3) And Not &H21 'REQBUSY and REQ_ERR clear when done.
                    If Eeprom Is Nothing Then
                        Status = Status Or &H1 'No device answered.
                    ElseIf (Value And 1) = 1 Then
                        Config(If((Config(&HF0) And 8) = 8, &HFE, &HB0)) = Eeprom(Config(&HB1))
                    Else
                        Eeprom(Config(&HB1)) = Config(&HB0)
                    End If
                    Config(&HB3) = Status
                End If
            End SyncLock
        End Sub

        Public Function ReadMemoryDword(ByVal Address As UInt32) As UInt32
            Return ReadDword(MemoryPage(Address), Address And &HFFF)
        End Function

        Private Shared Function ConfigPage(ByVal Bus As Int32, ByVal Device As Int32, ByVal FunctionNumber As Int32) As String
            Return "config " & Bus & "." & Device & "." & FunctionNumber
        End Function

        Private Shared Function EepromPage(ByVal Bus As Int32, ByVal Device As Int32, ByVal FunctionNumber As Int32, ByVal Slave As Int32) As String
            Return "eeprom " & Bus & "." & Device & "." & FunctionNumber & " " & Slave
        End Function

        Private Shared Function MemoryPage(ByVal Address As UInt32) As String
            Return "memory " & (Address >> 12)
        End Function

        Private Shared Function ReadByte(ByVal Name As String, ByVal Offset As Int32) As Byte
            SyncLock Gate
                Dim Bytes As Byte() = Page(Name, False)
                Return If(Bytes Is Nothing, CByte(&HFF), Bytes(Offset))
            End SyncLock
        End Function

        'PCI is little-endian: the lowest address holds the lowest byte.
        Private Shared Function ReadDword(ByVal Name As String, ByVal Offset As Int32) As UInt32
            Dim Value As UInt32 = 0
            For Index As Int32 = 3 To 0 Step -1
                Value = (Value << 8) Or ReadByte(Name, Offset + Index)
            Next
            Return Value
        End Function

        'Returns the named page, all ones where it is new; Nothing where it is not there and Create is False.
        Private Shared Function Page(ByVal Name As String, ByVal Create As Boolean) As Byte()
            If Pages Is Nothing Then Load()
            Dim Bytes As Byte() = Nothing
            If Not Pages.TryGetValue(Name, Bytes) AndAlso Create Then
                ReDim Bytes(If(Name.StartsWith("memory"), 4095, 255))
                For Index As Int32 = 0 To Bytes.Length - 1
                    Bytes(Index) = &HFF
                Next
                Pages(Name) = Bytes
            End If
            Return Bytes
        End Function

        'Lines: "config bus device function offset values", "eeprom bus device function slave offset values"
        'and "memory address values", all in hex; each value of 2, 4 or 8 digits lands little-endian from
        'the offset on. "#" starts a comment.
        Private Shared Sub Load()
            Pages = New Dictionary(Of String, Byte())
            Dim Path As String = Environment.GetEnvironmentVariable("TI_PCI_DEVICES")
            If String.IsNullOrEmpty(Path) Then Exit Sub
            For Each Line As String In IO.File.ReadAllLines(Path)
                Dim Words As String() = Line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                If Words.Length = 0 OrElse Words(0).StartsWith("#") Then Continue For
                Dim Numbers As New List(Of UInt32)
                For Index As Int32 = 1 To Math.Min(Words.Length, 6) - 1
                    Numbers.Add(Convert.ToUInt32(Words(Index), 16))
                Next
                Dim Name As String
                Dim First As Int32
                Select Case Words(0)
                    Case "config"
                        Name = ConfigPage(Numbers(0), Numbers(1), Numbers(2)) : First = 5
                    Case "eeprom"
                        Name = EepromPage(Numbers(0), Numbers(1), Numbers(2), Numbers(3)) : First = 6
                    Case "memory"
                        Name = MemoryPage(Numbers(0)) : First = 2
                    Case Else
                        Throw New IO.InvalidDataException(Path & ": " & Line)
                End Select
                Dim Bytes As Byte() = Page(Name, True)
                Dim Offset As Int32 = Numbers(First - 2) And (Bytes.Length - 1)
                For Index As Int32 = First To Words.Length - 1
                    Dim Value As UInt32 = Convert.ToUInt32(Words(Index), 16)
                    For Count As Int32 = 1 To Words(Index).Length \ 2
                        Bytes(Offset) = Value And &HFF
                        Value >>= 8
                        Offset += 1
                    Next
                Next
            Next
        End Sub
    End Class
End Namespace
