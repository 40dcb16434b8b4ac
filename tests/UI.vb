Imports System.Collections.Generic
Imports System.Linq

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as its start does (My.MyApplication.Run, which makes FormMain the main form)
''' on one UI thread, and runs test code on that thread, where the program's default form
''' instances live. Modal windows that open meanwhile (message boxes, the program's dialogs) are
''' handed to the answers the test queued, in order; one that no answer waits for is noted in
''' Unexpected and closed with Cancel.
''' </summary>
Friend Module UI
    Public Main As FormMain
    ''' <summary>The program's default form instances (valid on the UI thread).</summary>
    Public ReadOnly Property Forms As Global.TT.My.MyProject.MyForms
        Get
            Return Global.TT.My.MyProject.Forms
        End Get
    End Property
    ''' <summary>The text of every message box shown, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Unexpected As New List(Of String)
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Seen As New HashSet(Of Form)
    Private Watch As Timer

    Private App As Threading.Thread

    Public Sub Start()
        If Main IsNot Nothing Then Return
        Dim T As New Threading.Thread(
            Sub()
                Watch = New Timer With {.Interval = 30}
                AddHandler Watch.Tick, AddressOf Answer
                Watch.Start()
                Dim App As New Global.TT.My.MyApplication
                App.Run(New String() {})
            End Sub)
        T.SetApartmentState(Threading.ApartmentState.STA)
        T.IsBackground = True
        T.Start()
        App = T
        Dim Limit As Date = Now.AddSeconds(60)
        Do While Main Is Nothing
            If Now > Limit Then Throw New TimeoutException("FormMain did not come up")
            Threading.Thread.Sleep(50)
            SyncLock Seen
                For Each F As Form In Application.OpenForms
                    If TypeOf F Is FormMain AndAlso F.Visible Then Main = F
                Next
            End SyncLock
        Loop
        ' Runs once the message loop pumps, that is after FormMain's Load.
        Main.Invoke(New Action(AddressOf Application.DoEvents))
    End Sub

    ''' <summary>
    ''' Quits the program through its main window's close, as a user does, runs Between (if any),
    ''' and starts it again as a new process would find it: every field of the program's modules
    ''' goes back to its initial value (the settings the quit stored stay).
    ''' </summary>
    Public Sub Restart(Optional ByVal Between As Action = Nothing)
        Start()
        For Attempt As Integer = 1 To 3
            ' Unsaved data asks at the quit; with no answer queued for it, it is not saved.
            If [Get](Function() WriteF) AndAlso Answers.Count = 0 Then Reply(DialogResult.No)
            ' A dialog a test left open would make the main window ignore its close.
            Main.BeginInvoke(New Action(
                Sub()
                    For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                        If F.Modal AndAlso F.Visible Then F.DialogResult = DialogResult.Cancel
                    Next
                End Sub))
            Threading.Thread.Sleep(300)
            Main.BeginInvoke(New Action(AddressOf Main.Close))
            If App.Join(20000) Then Exit For
            If Attempt = 3 Then Main = Nothing : Throw New TimeoutException("the program did not quit")
        Next
        Main = Nothing
        If Between IsNot Nothing Then Between()
        ClearModules()
        Start()
    End Sub

    ''' <summary>Quits without saving and starts the program afresh, with no data and the default settings and window places.</summary>
    Public Sub Fresh()
        Start()
        Reset()
        Restart(Sub()
                    IO.File.Delete(IO.Path.Combine(LocalAppDataPath, "TT.dat"))
                    Try
                        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\" & ProjectSubFolder, False)
                    Catch ex As InvalidOperationException
                        ' Mono's registry now and then refuses the tree; the places stay then.
                    End Try
                End Sub)
        Reset()
    End Sub

    Private Sub ClearModules()
        Const Flags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        Dim Modules = GetType(FormMain).Assembly.GetTypes().Where(
            Function(T) T.IsDefined(GetType(CompilerServices.StandardModuleAttribute), False) AndAlso T.Namespace = "TT").ToList
        For Each T In Modules
            For Each F In T.GetFields(Flags)
                If Not F.IsLiteral Then F.SetValue(Nothing, If(F.FieldType.IsValueType, Activator.CreateInstance(F.FieldType), Nothing))
            Next
        Next
        For Each T In Modules
            If T.TypeInitializer IsNot Nothing Then T.TypeInitializer.Invoke(Nothing, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Runs the action on the program's UI thread; its exceptions reach the test. A program that
    ''' does not answer within two minutes is given up: the next call starts it anew.
    ''' </summary>
    Public Sub Run(ByVal Act As Action)
        [Get](Function()
                  Act()
                  Return True
              End Function)
    End Sub

    Public Function [Get](Of T)(ByVal Fn As Func(Of T)) As T
        Start()
        Dim R = Main.BeginInvoke(Fn)
        If Not R.AsyncWaitHandle.WaitOne(120000) Then
            Main = Nothing
            ClearModules()
            Throw New TimeoutException("the program did not answer: " & String.Join(" | ", Unexpected))
        End If
        Return CType(Main.EndInvoke(R), T)
    End Function

    ''' <summary>The next modal window (a message box) is closed with this result.</summary>
    Public Sub Reply(ByVal Result As DialogResult)
        SyncLock Answers
            Answers.Enqueue(Sub(F) F.DialogResult = Result)
        End SyncLock
    End Sub

    ''' <summary>The next modal window must be a T; the action fills it in and closes it.</summary>
    Public Sub OnDialog(Of T As Form)(ByVal Act As Action(Of T))
        SyncLock Answers
            Answers.Enqueue(
                Sub(F)
                    If TypeOf F Is T Then
                        Act(CType(F, T))
                    Else
                        Unexpected.Add(F.GetType.Name & ": " & TextOf(F))
                        F.DialogResult = DialogResult.Cancel
                    End If
                End Sub)
        End SyncLock
    End Sub

    ''' <summary>The next modal window is the file dialog Dlg (Mono's): F is typed in and chosen, as a user does.</summary>
    Public Sub OnFileDialog(ByVal Dlg As FileDialog, ByVal F As String)
        OnDialog(Of Form)(
            Sub(D)
                Dim Fl = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                CType(GetType(FileDialog).GetField("fileNameComboBox", Fl).GetValue(Dlg), ComboBox).Text = F
                CType(GetType(FileDialog).GetField("openSaveButton", Fl).GetValue(Dlg), Button).PerformClick()
            End Sub)
    End Sub

    ''' <summary>The key as the user presses it on the control (its KeyDown handlers run; on a form with KeyPreview, the form's).</summary>
    Public Sub Press(ByVal C As Control, ByVal K As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, {New KeyEventArgs(K)})
    End Sub

    ''' <summary>A fixture for a class whose tests begin in data mode: the program starts afresh before the first.</summary>
    Public Class FreshStart
        Public Sub New()
            Fresh()
        End Sub
    End Class

    ''' <summary>Drops queued answers and the notes of earlier tests.</summary>
    Public Sub Reset()
        SyncLock Answers
            Answers.Clear()
        End SyncLock
        Messages.Clear()
        Unexpected.Clear()
    End Sub

    Private Function TextOf(ByVal F As Form) As String
        Dim Fi = F.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(Fi Is Nothing, F.Text, CStr(Fi.GetValue(F)))
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        Dim Open As New List(Of Form)
        Seen.RemoveWhere(Function(F) Not F.Visible)
        For Each F As Form In Application.OpenForms
            If F.Modal AndAlso F.Visible AndAlso Not Seen.Contains(F) Then Open.Add(F)
        Next
        For Each F As Form In Open
            ' A window hidden (Mono shows a file dialog again through the same one, the program a
            ' dialog through its default instance) counts as new when it is shown again.
            If Seen.Add(F) Then AddHandler F.VisibleChanged, Sub() If Not F.Visible Then Seen.Remove(F)
            If F.GetType.Name = "MessageBoxForm" Then Messages.Add(TextOf(F))
            Dim Act As Action(Of Form) = Nothing
            SyncLock Answers
                If Answers.Count > 0 Then Act = Answers.Dequeue()
            End SyncLock
            If Act Is Nothing Then
                Unexpected.Add(F.GetType.Name & ": " & TextOf(F))
                F.DialogResult = DialogResult.Cancel
            Else
                ' Posted, so that a window the answer opens is answered by a later tick.
                F.BeginInvoke(New Action(
                    Sub()
                        Try
                            Act(F)
                        Catch ex As Exception
                            Unexpected.Add(F.GetType.Name & ": " & ex.Message)
                            If F.Visible Then F.DialogResult = DialogResult.Cancel
                        End Try
                    End Sub))
            End If
        Next
    End Sub
End Module
