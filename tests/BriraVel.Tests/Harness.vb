Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's main window as a user would: it opens the form as the start does, pumps the
''' message loop, answers the dialogs the form opens and, when given an image, serves the sensor's
''' stand-in on a fresh pseudo-terminal pair.
''' </summary>
Friend Class Harness
    Implements IDisposable

    Public ReadOnly Form As Global.BriraVel.BriraVel
    Public ReadOnly Device As Dps485Device.Device
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "dps485-" & Guid.NewGuid().ToString("N"))
    ''' <summary>The text of every dialog the form opened, in order.</summary>
    Public ReadOnly Dialogs As New List(Of String)
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly socat As Process
    Private WithEvents Watcher As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Shared ReadOnly Property Settings As Global.BriraVel.My.MySettings
        Get
            Return Global.BriraVel.My.MySettings.Default
        End Get
    End Property

    ''' <summary>Opens the form on the stand-in (serving image) or, without one, on the given port.</summary>
    Sub New(Optional image As Byte() = Nothing, Optional port As String = Nothing)
        Directory.CreateDirectory(Folder)
        If image IsNot Nothing Then
            port = Path.Combine(Folder, "tty")
            socat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={port} pty,raw,echo=0,link={port}dev") With {.UseShellExecute = False})
            WaitFor(Function() File.Exists(port) And File.Exists(port & "dev"))
            File.WriteAllBytes(ImagePath, image)
            Device = New Dps485Device.Device(port & "dev", ImagePath) With {.SerialNumber = 4711, .Hardware = 5, .Protocol = 2, .Firmware = 7, .Config = 3, .LoaderVersion = 2}
            Dim server As New Thread(AddressOf Device.Run) With {.IsBackground = True}
            server.Start()
        End If
        Settings.ComPort = port
        Form = New Global.BriraVel.BriraVel()
        Watcher.Start()
        Form.Show()
        Pump(200)
    End Sub

    Public ReadOnly Property ImagePath As String
        Get
            Return Path.Combine(Folder, "image.sav")
        End Get
    End Property

    ''' <summary>An erased image (all FF), the size of the program's .sav.</summary>
    Public Shared Function ErasedImage() As Byte()
        Return Enumerable.Repeat(CByte(&HFF), 3073).ToArray()
    End Function

    Public Sub Pump(ms As Integer)
        Dim until = DateTime.Now.AddMilliseconds(ms)
        While DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>Pumps until the condition holds; fails the test after the timeout.</summary>
    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20)
        Dim until = DateTime.Now.AddSeconds(seconds)
        While Not condition()
            Assert.True(DateTime.Now < until, "timed out")
            Application.DoEvents()
            Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>Waits until the stand-in's configuration has been read and the live readings run.</summary>
    Public Sub WaitForRead()
        WaitFor(Function() Form.tsslbLoadInd.Text = "Загрузка завершена")
        Pump(600)
    End Sub

    ''' <summary>Brings the button's tab to the front, as a user must, and clicks it.</summary>
    Public Sub Click(button As Button)
        Dim page = button.Parent
        While TypeOf page IsNot TabPage
            page = page.Parent
        End While
        Form.TabControl1.SelectedTab = CType(page, TabPage)
        button.PerformClick()
    End Sub

    ''' <summary>Chooses a table with its radio button, as a user does, and returns the table shown.</summary>
    Public Function Table(button As RadioButton) As DataTable
        button.Checked = True
        Return CType(Form.DataGridView1.DataSource, DataTable)
    End Function

    ''' <summary>Sets the stand-in's input voltage and waits until the Taring tab shows it.</summary>
    Public Sub SetInput(mv As Integer)
        Device.InputMillivolts = mv
        WaitFor(Function() Form.Label9.Text = $"Напряжение, мВ: {mv}")
    End Sub

    ''' <summary>Queues the answers for the next dialogs; a dialog with none left is closed.</summary>
    Public Sub Answer(ParamArray actions As Action(Of Form)())
        For Each a In actions
            answers.Enqueue(a)
        Next
    End Sub

    ''' <summary>Presses a message box button: "Ok", "Yes" or "No".</summary>
    Public Shared Function Press(button As String) As Action(Of Form)
        Return Sub(box) box.GetType().GetMethod(button & "Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {box, EventArgs.Empty})
    End Function

    ''' <summary>Types the text (Nothing keeps the offered one) into an input box or a file dialog and presses OK, Save or Open.</summary>
    Public Shared Function Type(text As String) As Action(Of Form)
        Return Sub(box)
                   Dim field = AllControls(box).First(Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown))
                   If text IsNot Nothing Then field.Text = text
                   AllControls(box).OfType(Of Button)().First(Function(b) {"OK", "Save", "Open"}.Contains(b.Text)).PerformClick()
               End Sub
    End Function

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Sub Watcher_Tick(sender As Object, e As EventArgs) Handles Watcher.Tick
        Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot Form AndAlso f.Visible)
        If box Is Nothing Then Exit Sub
        Watcher.Stop()
        Dim message = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dialogs.Add(If(message IsNot Nothing, CStr(message.GetValue(box)), String.Join(" ", AllControls(box).Select(Function(c) c.Text))))
        If answers.Count > 0 Then answers.Dequeue()(box) Else box.Close()
        Watcher.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Watcher.Stop()
        Form.Close()
        Form.Dispose()
        If socat IsNot Nothing Then
            socat.Kill()
            socat.WaitForExit()
        End If
        Directory.Delete(Folder, True)
    End Sub
End Class
