Imports System.Reflection
Imports System.Threading

' The program keeps its state in shared fields and its ini beside the exe: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts CybeTor as its own Main starts it, on a UI thread of its own, with AppPath at this
' output folder, and works its windows as a user would: menus, buttons, typed text, answered boxes.
Public NotInheritable Class App
    Implements IDisposable

    Public Shared ReadOnly AppDir As String = Path.GetDirectoryName(GetType(frmMain).Assembly.Location)
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "cybetor-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Data As String = Path.Combine(Root, "data")
    Public ReadOnly Trial As String = Path.Combine(Root, "win", "KFPCWM.DAT")
    Public Main As frmMain
    Private uiThread As Thread

    ' Writes cybetor.ini beside the exe; "{data}" stands for the data folder as the device names it.
    Public Sub New(Optional ini As String = "PATH {data}")
        Directory.CreateDirectory(Data)
        Directory.CreateDirectory(Path.GetDirectoryName(Trial))
        File.Delete(Path.Combine(AppDir, "update.log"))
        File.WriteAllText(IniFile, ini.Replace("{data}", Device(Data)))
    End Sub

    Public Shared ReadOnly Property IniFile As String
        Get
            Return Path.Combine(AppDir, "cybetor.ini")
        End Get
    End Property

    ' Lists the host's feeds in list.txt, each line a feed file and its order, with the feed
    ' files as an earlier update left them in NN.xml.
    Public Sub Subscribe(host As Host, ParamArray feeds As String())
        For i As Integer = 0 To feeds.Length - 1
            File.Copy(Path.Combine(host.Dir, feeds(i).Split(" "c)(0)), Path.Combine(Data, (i + 1).ToString("00") & ".xml"))
        Next
        File.WriteAllLines(Path.Combine(Data, "list.txt"), feeds.Select(Function(f) host.Url & f))
    End Sub

    ' Writes a file under the data folder, making its folder.
    Public Sub Put(name As String, text As String)
        Dim target As String = Path.Combine(Data, name)
        Directory.CreateDirectory(Path.GetDirectoryName(target))
        File.WriteAllText(target, text)
    End Sub

    Public Shared Function Device(unixPath As String) As String
        Return unixPath.Replace("/"c, "\"c)
    End Function

    ' Starts the program as its Main does; the trial notice that every start shows is left to
    ' the test to answer.
    Public Sub Start()
        WinPath = Device(Path.GetDirectoryName(Trial))
        uiThread = New Thread(Sub() Global.CybeTor.My.MyApplication.Main(New String() {}))
        uiThread.IsBackground = True
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
        Main = WaitFor(Of frmMain)(Function(f) f.IsHandleCreated)
    End Sub

    Public Function Items(list As ListBox) As String()
        Return Ui(Function() list.Items.Cast(Of String)().ToArray())
    End Function

    Public Sub Ui(action As Action)
        Main.Invoke(action)
    End Sub

    Public Function Ui(Of T)(read As Func(Of T)) As T
        Return CType(Main.Invoke(read), T)
    End Function

    ' Runs an action on the program's thread without waiting, as it may open a box or dialog.
    Public Function Post(action As Action) As IAsyncResult
        Return Main.BeginInvoke(action)
    End Function

    ' Clicks a menu item or button.
    Public Function Click(target As Object) As IAsyncResult
        Return Post(Sub() CallByName(target, "PerformClick", CallType.Method))
    End Function

    Public Sub Wait(clicked As IAsyncResult)
        Assert.True(clicked.AsyncWaitHandle.WaitOne(30000), "the handler did not end")
        Main.EndInvoke(clicked)
    End Sub

    Public Shared Function Box() As Form
        Return WaitFor(Of Form)(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm")
    End Function

    ' Waits for a message box, presses its button and returns its text.
    Public Function Answer(Optional button As String = "OK") As String
        Dim box As Form = App.Box()
        Dim text As Object = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
        Press(box, button)
        Return CStr(text)
    End Function

    ' Types into an InputBox and presses OK (or another button); returns its prompt.
    Public Function Input(typed As String, Optional button As String = "OK") As String
        Dim box As Form = WaitFor(Of Form)(Function(f) f.Visible AndAlso f.Controls.OfType(Of TextBox)().Any() AndAlso f.GetType().Assembly IsNot GetType(frmMain).Assembly)
        box.Invoke(New Action(Sub() box.Controls.OfType(Of TextBox)().First().Text = typed))
        Dim prompt As String = box.Invoke(New Func(Of String)(Function() box.Controls.OfType(Of Label)().First().Text))
        Press(box, button)
        Return prompt
    End Function

    Public Sub Press(form As Form, button As String)
        Dim found As Button = form.Controls.OfType(Of Button)().First(Function(b) b.Text = button)
        form.BeginInvoke(New Action(AddressOf found.PerformClick))
        Until(Function() Not form.Visible, "the window stayed open")
    End Sub

    Public Shared Function WaitFor(Of T As Form)(Optional match As Func(Of T, Boolean) = Nothing) As T
        If match Is Nothing Then match = Function(f) f.Visible
        Dim found As T = Nothing
        Until(Function()
                  found = OpenForms().OfType(Of T)().FirstOrDefault(match)
                  Return found IsNot Nothing
              End Function, "no " & GetType(T).Name & " came")
        Return found
    End Function

    ' Polls, sleeping between tries, until the condition holds or 30 seconds have passed.
    Public Shared Sub Until(condition As Func(Of Boolean), failure As String)
        Dim deadline As Date = Now.AddSeconds(30)
        Do Until condition()
            If Now > deadline Then Throw New TimeoutException(failure & "; open: " & String.Join(" | ", OpenForms().Select(Function(f) f.Text)))
            Thread.Sleep(50)
        Loop
    End Sub

    Private Shared Function OpenForms() As Form()
        Try
            Return Application.OpenForms.Cast(Of Form)().ToArray()
        Catch ex As InvalidOperationException
            Return New Form() {}
        End Try
    End Function

    ' Waits for the program to end, after Quit or a closed main window.
    Public Function Ended() As Boolean
        Return uiThread.Join(30000)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If uiThread IsNot Nothing AndAlso uiThread.IsAlive Then
            Main.BeginInvoke(New Action(AddressOf Application.Exit))
            Ended()
        End If
        Directory.Delete(Root, True)
    End Sub
End Class
