<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'Starts the program's main window on the tests' device file and answers its message boxes.
Module TestMachine
    Public ReadOnly Answered As New List(Of String)
    Public ReadOnly PCI As New HardwareAccess

    'The stand-in reads its device file at its first access: here, the tests' own.
    Sub New()
        Environment.SetEnvironmentVariable("TI_PCI_DEVICES", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "devices.txt"))
    End Sub

    'Runs Action while a timer on this thread answers each message box with OK and keeps its text.
    Public Sub Answering(ByVal Action As Action)
        Answered.Clear()
        Using Answerer As New Timer With {.Interval = 50}
            AddHandler Answerer.Tick, AddressOf Answer
            Answerer.Start()
            Action()
        End Using
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each Box As Form In Application.OpenForms.Cast(Of Form).ToArray
            If Box.GetType.Name = "MessageBoxForm" AndAlso Box.DialogResult = DialogResult.None Then
                Answered.Add(Box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box))
                Box.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    'The program's start: frmStart, whose Load scans the bus.
    Public Function Start() As frmStart
        Dim Main As New frmStart
        Answering(AddressOf Main.Show)
        Return Main
    End Function

    'Runs Test on a started frmStart and closes it, as the user does.
    Public Sub Run(ByVal Test As Action(Of frmStart))
        Dim Main As frmStart = Start()
        Try
            Test(Main)
        Finally
            Main.Close()
        End Try
    End Sub

    'Selects and focuses the listed device of that name, as a click does.
    Public Function SelectDevice(ByVal Main As frmStart, ByVal Name As String) As ListViewItem
        Dim Item As ListViewItem = Main.ListView1.Items.Cast(Of ListViewItem).First(Function(I) I.Text = Name)
        Item.Selected = True
        Item.Focused = True
        Return Item
    End Function
End Module
