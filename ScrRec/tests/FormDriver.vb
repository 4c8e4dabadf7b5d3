Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives MainForm as a user does: in a working folder of its own, where data.txt is kept, on a
''' thread with the Windows Forms synchronization context that Application.Run would install.
''' </summary>
Public Class FormDriver
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly m_strOldFolder As String = Directory.GetCurrentDirectory()
    Public Form As MainForm

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Directory.SetCurrentDirectory(Folder)
        ' File dialogs open in the desktop folder, which must exist.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Folder)
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End Sub

    Public Function Open() As MainForm
        Form = New MainForm()
        Form.Show()
        Pump(300)
        Return Form
    End Function

    Public Function Ctl(Of T As Control)(ByVal name As String) As T
        Return CType(Form.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Click(ByVal name As String)
        Ctl(Of Button)(name).PerformClick()
        Pump(50)
    End Sub

    Public Sub Pick(ByVal name As String, ByVal item As String)
        Dim cb As ComboBox = Ctl(Of ComboBox)(name)
        cb.SelectedIndex = cb.Items.IndexOf(item)
    End Sub

    Public Sub SetText(ByVal name As String, ByVal text As String)
        Ctl(Of TextBox)(name).Text = text
    End Sub

    ''' <summary>Types the area and the video file, in the working folder, to record into.</summary>
    Public Function Prepare(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer, ByVal file As String) As String
        SetText("edLeft", left.ToString())
        SetText("edTop", top.ToString())
        SetText("edWidth", width.ToString())
        SetText("edHeight", height.ToString())
        SetText("edVideoFile", Path.Combine(Folder, file))
        Return Path.Combine(Folder, file)
    End Function

    ''' <summary>Start, ms milliseconds of recording, Stop.</summary>
    Public Sub Record(ByVal ms As Integer)
        Click("btnStart")
        Pump(ms)
        Click("btnStop")
    End Sub

    Public Function Area() As String()
        Return {"edLeft", "edTop", "edWidth", "edHeight"}.Select(Function(n) Ctl(Of TextBox)(n).Text).ToArray()
    End Function

    Public Function Enabled(ByVal ParamArray names As String()) As Boolean()
        Return names.Select(Function(n) Ctl(Of Control)(n).Enabled).ToArray()
    End Function

    Public Sub Close()
        Form.Close()
        Pump(100)
    End Sub

    Public Shared Sub Pump(ByVal ms As Integer)
        Wait(Function() False, ms)
    End Sub

    ''' <summary>Pumps messages until the condition holds or the time is up.</summary>
    Public Shared Function Wait(ByVal condition As Func(Of Boolean), ByVal ms As Integer) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(10)
        End While
        Return condition()
    End Function

    ''' <summary>Runs the action and returns the text of the message box that it, or what it
    ''' starts, shows within the time given; the box is closed.</summary>
    Public Shared Function MessageOf(ByVal action As Action, Optional ByVal ms As Integer = 5000) As String
        Return Answer(action,
            Function(f)
                If f.GetType().Name <> "MessageBoxForm" Then Return Nothing
                f.Close()
                Return CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
            End Function, ms)
    End Function

    ''' <summary>Runs the action and answers the modal window that it opens: answerer is given each
    ''' other open window and returns Nothing for a window that is not its own.</summary>
    Public Shared Function Answer(ByVal action As Action, ByVal answerer As Func(Of Form, String), Optional ByVal ms As Integer = 5000) As String
        Dim result As String = Nothing
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If result Is Nothing And Not TypeOf f Is MainForm Then result = answerer(f)
                Next
            End Sub
        timer.Start()
        action()
        Wait(Function() result IsNot Nothing, ms)
        timer.Dispose()
        Return result
    End Function

    ''' <summary>Types the file name into a file dialog and presses its Open or Save.</summary>
    Public Shared Function Choose(ByVal dialog As Form, ByVal file As String) As String
        If dialog.GetType().Name <> "DialogForm" Then Return Nothing
        dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text = "").Text = file
        dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" Or b.Text = "Save").PerformClick()
        Return file
    End Function

    ''' <summary>Starts xdotool with the commands, to act while the form waits for the user.</summary>
    Public Shared Sub Xdotool(ByVal commands As String)
        Process.Start("xdotool", commands).Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recorder's wrapper releases it through this thread's context: let that happen now,
        ' while the context still runs, not when the test run unloads.
        Form = Nothing
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Pump(50)
        Directory.SetCurrentDirectory(m_strOldFolder)
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>Keeps what is written to System.Diagnostics.Trace while it is listening.</summary>
Public Class TraceLines
    Inherits TraceListener
    Implements IDisposable

    Public ReadOnly Lines As New List(Of String)

    Public Sub New()
        Trace.Listeners.Add(Me)
    End Sub

    Public Overrides Sub Write(ByVal message As String)
        Lines.Add(message)
    End Sub

    Public Overrides Sub WriteLine(ByVal message As String)
        Lines.Add(message)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Trace.Listeners.Remove(Me)
        MyBase.Dispose(disposing)
    End Sub
End Class
