Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Plays PocketZax as a player does. A story starts the way the File menu starts it; each step runs
''' when the running game next waits for a line or a key, and once the steps are done the window is
''' closed, which ends the game. Message boxes are answered with Answer (OK where that button is
''' missing) and their text kept in Messages; a handler given to WhenShown runs when its form opens.
''' </summary>
Friend NotInheritable Class Player
    Implements IDisposable

    Public Shared ReadOnly OptionsFile As String = Path.Combine(Path.GetDirectoryName(GetType(UIForm).Assembly.Location), "Options.dat")

    Public ReadOnly Form As UIForm
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "pocketzax-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Messages As New List(Of String)
    Public Answer As String = "No"

    Private ReadOnly steps As New Queue(Of Action)
    Private ReadOnly handlers As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly handled As New List(Of Form)
    Private ReadOnly timer As New Timer With {.Interval = 20}
    Private inStep As Boolean
    Private failure As Exception
    Private deadline As Date

    ''' <summary>
    ''' Starts PocketZax on the given platform with no Options.dat, or with the given text, where {0}
    ''' stands for Folder.
    ''' </summary>
    Public Sub New(Optional ByVal options As String = Nothing, Optional ByVal platform As String = "PocketPC")
        Environment.SetEnvironmentVariable("WINCE_PLATFORM", platform)
        Directory.CreateDirectory(Folder)
        File.Delete(OptionsFile)
        If options IsNot Nothing Then File.WriteAllText(OptionsFile, String.Format(options, Folder))
        Form = New UIForm()
        Form.Show()
        Application.DoEvents()
        AddHandler timer.Tick, AddressOf Tick
    End Sub

    ''' <summary>Writes a story file of 1 KB whose header gives the version, release 34 and serial 871124.</summary>
    Public Function WriteStory(ByVal name As String, ByVal version As Byte) As String
        Dim story(1023) As Byte
        story(0) = version
        story(3) = 34
        Encoding.ASCII.GetBytes("871124").CopyTo(story, &H12)
        Dim filename As String = Path.Combine(Folder, name)
        File.WriteAllBytes(filename, story)
        Return filename
    End Function

    ''' <summary>Plays the story as LaunchStory does for File > Open Story... once a name is chosen.</summary>
    Public Sub Play(ByVal story As String, ByVal ParamArray steps() As Action)
        Start(Sub() GetType(UIForm).GetMethod("LaunchStory", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, New Object() {story, False}), steps)
    End Sub

    ''' <summary>Runs start, such as a menu click, and the steps of any game that it starts.</summary>
    Public Sub Start(ByVal start As Action, ByVal ParamArray steps() As Action)
        For Each stepAction As Action In steps
            Me.steps.Enqueue(stepAction)
        Next
        deadline = Now.AddSeconds(60)
        timer.Start()
        Try
            start()
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        Finally
            timer.Stop()
        End Try
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
        Assert.True(Me.steps.Count = 0, Me.steps.Count & " steps were left when the game ended: " & String.Join(" | ", Messages))
    End Sub

    ''' <summary>Runs an action that starts another game from inside a step; that game takes the next steps.</summary>
    Public Sub Nested(ByVal action As Action)
        inStep = False
        action()
        inStep = True
    End Sub

    Public Sub WhenShown(Of T As Form)(ByVal handler As Action(Of T))
        handlers.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) handler(DirectCast(f, T))))
    End Sub

    ''' <summary>Types a command into the input box and presses Enter.</summary>
    Public Sub Type(ByVal command As String)
        Form.txtInput.Text = command
        Press(Form, ChrW(13))
    End Sub

    Public Shared Sub Press(ByVal target As Form, ByVal key As Char)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {New KeyPressEventArgs(key)})
    End Sub

    Public Shared Sub PressKey(ByVal target As Form, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {New KeyEventArgs(key)})
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim forms As New List(Of Form)
        For Each open As Form In Application.OpenForms
            If open.Visible Then forms.Add(open)
        Next
        For Each open As Form In forms
            If open.GetType().Name = "MessageBoxForm" AndAlso open.Tag Is Nothing Then
                open.Tag = "answered"
                Messages.Add(CStr(open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(open)))
                Dim buttons As New List(Of Button)
                For Each c As Control In open.Controls
                    If TypeOf c Is Button Then buttons.Add(DirectCast(c, Button))
                Next
                Dim chosen As Button = buttons.Find(Function(b) b.Text = Answer)
                If chosen Is Nothing Then chosen = buttons.Find(Function(b) b.Text = "OK")
                chosen.PerformClick()
            End If
            Dim index As Integer = handlers.FindIndex(Function(h) h.Key.IsInstanceOfType(open))
            If index >= 0 Then
                Dim handler As Action(Of Form) = handlers(index).Value
                handlers.RemoveAt(index)
                handled.Add(open)
                Post(open, Sub() handler(open), False)
            End If
        Next
        If Now > deadline Then
            failure = If(failure, New TimeoutException("the game did not end within 60 seconds"))
            For Each open As Form In forms
                open.Close()
            Next
        End If
        ' A game is running (Restart is enabled) with no other window open and waits for input:
        ' input given by the last step has been taken once ReadLine or ReadChar has cleared it.
        If inStep OrElse forms.Count > 1 OrElse Not Form.mnuRestart.Enabled Then Return
        If Len(Form.inputLine) > 0 AndAlso Len(Form.inputChar) > 0 Then Return
        If steps.Count = 0 Then
            Form.Close()
        Else
            Post(Form, steps.Dequeue(), True)
        End If
    End Sub

    ' Steps and handlers run from the message loop, not inside Tick: a timer does not tick again
    ' while its Tick runs, and a step may open a modal dialog or start another game.
    Private Sub Post(ByVal target As Form, ByVal action As Action, ByVal isStep As Boolean)
        If isStep Then inStep = True
        target.BeginInvoke(New Action(
            Sub()
                Try
                    action()
                Catch ex As Exception
                    If failure Is Nothing Then failure = ex
                    steps.Clear()
                Finally
                    If isStep Then inStep = False
                End Try
            End Sub))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
        ' PocketZax leaves its modal dialogs to the finalizer, which under Mono may run after
        ' GDI+ has shut down and then fail the run.
        For Each dialog As Form In handled
            dialog.Dispose()
        Next
        If Not Form.IsDisposed Then Form.Dispose()
        Environment.SetEnvironmentVariable("WINCE_PLATFORM", Nothing)
        File.Delete(OptionsFile)
        Directory.Delete(Folder, True)
    End Sub
End Class
