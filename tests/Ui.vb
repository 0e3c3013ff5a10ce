Imports System.Reflection
Imports MP3loaderSpace

''' <summary>
''' Runs test code on one thread with a message loop, where the program's forms live (My.Forms keeps
''' one default form a thread, and frmTransfer reads it), calls the forms' own members, and answers
''' their dialogs.
''' </summary>
Friend Module Ui
    Private Host As Control
    Private ReadOnly Answers As New Queue(Of Object)
    Private Failure As Exception

    ''' <summary>Runs Action on the forms' thread; what fails there fails the test.</summary>
    Sub OnUi(ByVal Action As Action)
        If Host Is Nothing Then
            Dim Ready As New Threading.ManualResetEvent(False)
            Dim Looper As New Threading.Thread(Sub()
                                                   Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
                                                   AddHandler Application.ThreadException, Sub(sender, e) Failure = e.Exception
                                                   Host = New Control
                                                   Dim Handle As IntPtr = Host.Handle
                                                   Dim Answerer As New Timer With {.Interval = 50}
                                                   AddHandler Answerer.Tick, AddressOf AnswerDialog
                                                   Answerer.Start()
                                                   Ready.Set()
                                                   Application.Run()
                                               End Sub)
            Looper.IsBackground = True
            Looper.Start()
            Ready.WaitOne()
        End If
        Answers.Clear()
        Failure = Nothing
        Try
            Host.Invoke(Action)
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
        End Try
        ' What the form's own events threw while the test ran fails the test too.
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ''' <summary>
    ''' Answers the next dialogs in order: a DialogResult closes a message box, a String is typed
    ''' into an input box, and a Sub(Form) acts on the modal form that is open.
    ''' </summary>
    Sub Answer(ParamArray Given() As Object)
        For Each Item As Object In Given
            Answers.Enqueue(Item)
        Next
    End Sub

    Private Sub AnswerDialog(ByVal sender As Object, ByVal e As EventArgs)
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Dim Box As Form = Application.OpenForms(i)
            If Box.InvokeRequired OrElse Not Box.Modal OrElse Not Box.Visible Then Continue For
            Dim IsMessage As Boolean = Box.GetType().Name = "MessageBoxForm" OrElse Box.GetType() Is GetType(Form)
            If Answers.Count = 0 Then
                ' An unexpected message box or file dialog would hang the test, so it is turned down.
                If IsMessage OrElse Box.GetType().Name = "DialogForm" Then Box.DialogResult = DialogResult.Cancel
                Return
            End If
            Dim Given As Object = Answers.Peek()
            If TypeOf Given Is [Delegate] Then
                ' A Sub for one kind of form waits until that form is the one open.
                If Not Given.GetType().GetMethod("Invoke").GetParameters()(0).ParameterType.IsInstanceOfType(Box) Then Return
                Answers.Dequeue()
                CType(Given, [Delegate]).DynamicInvoke(Box)
            ElseIf IsMessage Then
                Answers.Dequeue()
                If TypeOf Given Is String Then
                    For Each Field As Control In Box.Controls
                        If TypeOf Field Is TextBox Then Field.Text = Given
                    Next
                    Box.DialogResult = DialogResult.OK
                Else
                    Box.DialogResult = Given
                End If
            End If
            Return
        Next
    End Sub

    ''' <summary>An answer for a file dialog: types the file name and accepts it.</summary>
    Function ChooseFile(ByVal FileName As String) As Action(Of Form)
        Return Sub(Dialog)
                   For Each Field As Control In Dialog.Controls
                       If TypeOf Field Is ComboBox Then Field.Text = FileName
                   Next
                   Dialog.AcceptButton.PerformClick()
               End Sub
    End Function

    ''' <summary>Lets the form's timers and queued events run for the time given.</summary>
    Sub Pump(Optional ByVal Milliseconds As Integer = 100)
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < Until
    End Sub

    ''' <summary>The main window as the program makes and shows it.</summary>
    Function StartMain() As frmMain
        Dim Main As frmMain = MP3loaderSpace.My.MyProject.Forms.frmMain
        Main.Show()
        Pump()
        Return Main
    End Function

    ''' <summary>
    ''' Starts the main window, on the settings and offline disk of an earlier start or on default
    ''' settings, runs Test with it on the forms' thread, and closes it.
    ''' </summary>
    Sub WithMain(ByVal Test As Action(Of frmMain), Optional ByVal KeepSettings As Boolean = False)
        If Not KeepSettings Then Settings(Sub(Row) Return)
        OnUi(Sub()
                 Dim Main As frmMain = StartMain()
                 Try
                     Test(Main)
                 Finally
                     If Not Main.IsDisposed Then Main.Close()
                 End Try
             End Sub)
    End Sub

    ''' <summary>Calls a member of the form, private ones too.</summary>
    Function Run(ByVal Target As Object, ByVal Name As String, ParamArray Args() As Object) As Object
        Return Target.GetType().InvokeMember(Name, BindingFlags.InvokeMethod Or BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, Target, Args)
    End Function

    Function GetField(ByVal Target As Object, ByVal Name As String) As Object
        Return Target.GetType().GetField(Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Target)
    End Function

    Sub SetField(ByVal Target As Object, ByVal Name As String, ByVal Value As Object)
        Target.GetType().GetField(Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).SetValue(Target, Value)
    End Sub

    ''' <summary>Where the program keeps its settings and its default offline disk.</summary>
    Function SettingFile(Optional ByVal Name As String = "MP3Loader.xml") As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\norlalor\" & Name
    End Function
End Module
