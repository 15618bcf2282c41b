Imports System.Net
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Drives the program in-process the way a user does: one UI thread owns the default form
''' instances, user input is raised through the controls' own On... methods, and a timer on that
''' thread answers message boxes, input boxes and modal windows while they are open.
''' </summary>
Public Module Gui
    Private uiThread As Thread
    Private marshal As Control
    Private ReadOnly handled As New HashSet(Of Form)
    Private ReadOnly actions As New Dictionary(Of String, Action(Of Form))
    Private failure As Exception
    ''' <summary>Text of every message box shown since the last Reset, in order.</summary>
    Public Messages As New List(Of String)
    ''' <summary>Button the next message boxes are answered with.</summary>
    Public Answer As DialogResult = DialogResult.OK

    ''' <summary>The program's default form instances (they belong to the UI thread).</summary>
    Friend ReadOnly Property Forms As SeriesOrganizer3._6rc.My.MyProject.MyForms
        Get
            Return SeriesOrganizer3._6rc.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Runs the action on the UI thread and rethrows what failed there or in a handler.</summary>
    Public Sub Run(action As Action)
        If uiThread Is Nothing OrElse Not uiThread.IsAlive Then StartUi()
        failure = Nothing
        marshal.Invoke(New MethodInvoker(Sub()
                                             Try
                                                 action()
                                             Catch ex As Exception
                                                 If failure Is Nothing Then failure = ex
                                             End Try
                                         End Sub))
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Once a window with this name (or, unnamed, this title) shows, act on it.</summary>
    Public Sub OnShow(key As String, act As Action(Of Form))
        actions(key) = act
    End Sub

    Private Sub StartUi()
        Dim ready As New ManualResetEvent(False)
        uiThread = New Thread(Sub()
                                  marshal = New Control()
                                  marshal.CreateControl()
                                  Dim ticker As New System.Windows.Forms.Timer With {.Interval = 30}
                                  AddHandler ticker.Tick, AddressOf Tick
                                  ticker.Start()
                                  ready.Set()
                                  Application.Run()
                              End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        ready.WaitOne()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse Not handled.Add(f) Then Continue For
            AddHandler f.VisibleChanged, AddressOf Hidden
            Dim text = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim act As Action(Of Form) = Nothing
            If text IsNot Nothing Then
                Messages.Add(CStr(text.GetValue(f)))
                Dim result = Answer
                f.BeginInvoke(New MethodInvoker(Sub() f.DialogResult = result))
            ElseIf actions.TryGetValue(If(f.Name <> "", f.Name, f.Text), act) Then
                actions.Remove(If(f.Name <> "", f.Name, f.Text))
                ' Posted to the window's own thread, so that this tick ends first and the timer
                ' keeps answering the message boxes that the action may open.
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    Try
                                                        act(f)
                                                    Catch ex As Exception
                                                        If failure Is Nothing Then failure = ex
                                                        f.Close()
                                                    End Try
                                                End Sub))
            End If
        Next
    End Sub

    Private Sub Hidden(sender As Object, e As EventArgs)
        If Not DirectCast(sender, Form).Visible Then handled.Remove(DirectCast(sender, Form))
        RemoveHandler DirectCast(sender, Form).VisibleChanged, AddressOf Hidden
    End Sub

    ''' <summary>Raises a protected On... event method, as the user's input would.</summary>
    Public Sub Raise(target As Object, method As String, Optional args As EventArgs = Nothing)
        If args Is Nothing Then args = EventArgs.Empty
        Try
            target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public,
                                       Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub

    Public Sub Press(target As Control, Optional button As MouseButtons = MouseButtons.Left)
        Raise(target, "OnMouseDown", New MouseEventArgs(button, 1, 5, 5, 0))
    End Sub

    Public Sub DoubleClick(target As Control)
        Raise(target, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
    End Sub

    ''' <summary>Selects the list row whose first column is text, and only that row.</summary>
    Public Sub SelectRow(list As ListView, text As String)
        For Each item As ListViewItem In list.Items
            item.Selected = (item.Text = text)
            If item.Selected Then item.Focused = True
        Next
    End Sub

    ''' <summary>The series names the main window lists.</summary>
    Public Function Listed() As String()
        Return Forms.frm_main.lv_seriesName.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>Column texts of each row.</summary>
    Public Function Rows(list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function

    ''' <summary>
    ''' Mono's Process.Start runs a file named by the address relative to the working folder, so a
    ''' script there shows that Process.Start received exactly this address.
    ''' </summary>
    Public Function ExpectOpened(address As String) As String
        Dim spy = Path.Combine(Environment.CurrentDirectory, address)
        Directory.CreateDirectory(Path.GetDirectoryName(spy))
        File.WriteAllText(spy, "#!/bin/sh" & vbLf & "touch """ & spy & ".opened""" & vbLf)
        Diagnostics.Process.Start("chmod", "+x """ & spy & """").WaitForExit()
        Return spy & ".opened"
    End Function

    ''' <summary>Waits up to five seconds for work that another thread finishes.</summary>
    Public Sub WaitFor(condition As Func(Of Boolean))
        For i = 1 To 100
            If condition() Then Return
            Application.DoEvents()
            Thread.Sleep(50)
        Next
    End Sub

    Public Function WasOpened(marker As String) As Boolean
        For i = 1 To 50
            If File.Exists(marker) Then Return True
            Thread.Sleep(100)
        Next
        Return False
    End Function
End Module

''' <summary>All test classes share one UI thread and the data folder, so they run one at a time.</summary>
<CollectionDefinition("program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of UiThread)
End Class

''' <summary>Ends the UI thread's message loop once every test has run.</summary>
Public Class UiThread
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Gui.Run(Sub() Application.ExitThread())
    End Sub
End Class
