Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Test helper: runs test bodies on one UI thread with a message loop, and answers the modal
''' dialogs and message boxes the program opens, in the order the test queues the answers.
''' </summary>
Public Module Ui
    Private marshal As Control
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly seen As New HashSet(Of Form)
    ''' <summary>The texts of the message boxes shown, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private unexpected As String

    Private Sub Start()
        Dim ready As New ManualResetEventSlim()
        Dim thread As New Thread(Sub()
                                     marshal = New Control()
                                     marshal.CreateControl()
                                     Dim timer As New System.Windows.Forms.Timer()
                                     timer.Interval = 50
                                     AddHandler timer.Tick, Sub(s, e) AnswerDialogs()
                                     timer.Start()
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        ready.Wait()
    End Sub

    Private Sub AnswerDialogs()
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not dialog.Modal OrElse Not dialog.Visible OrElse Not seen.Add(dialog) Then Continue For
            ' A dialog shown again (a file dialog kept by its owner) is a new one to answer.
            Dim shown = dialog
            AddHandler dialog.VisibleChanged, Sub(s, e) If Not shown.Visible Then seen.Remove(shown)
            Dim field = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim text As String = If(field Is Nothing, Nothing, CStr(field.GetValue(dialog)))
            If text IsNot Nothing Then Messages.Add(text)
            If answers.Count > 0 Then
                ' Answered after the tick returns, so that a dialog the answer opens is seen too.
                Dim answer = answers.Dequeue()
                Dim target = dialog
                dialog.BeginInvoke(Sub()
                                       Try
                                           answer(target)
                                       Catch e As Exception
                                           unexpected = "answer failed: " & e.ToString()
                                           target.Close()
                                       End Try
                                   End Sub)
            Else
                unexpected = "unanswered dialog: " & dialog.Text & " " & text
                dialog.DialogResult = DialogResult.Cancel
                dialog.Close()
            End If
        Next
    End Sub

    ''' <summary>Runs the body on the UI thread; the test fails if a dialog came that it did not answer.</summary>
    Public Sub Run(ByVal body As Action)
        If marshal Is Nothing Then Start()
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        marshal.BeginInvoke(Sub()
                                answers.Clear()
                                Messages.Clear()
                                unexpected = Nothing
                                Try
                                    body()
                                Catch e As Exception
                                    failure = e
                                Finally
                                    For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        open.Dispose()
                                    Next
                                    done.Set()
                                End Try
                            End Sub)
        If Not done.Wait(TimeSpan.FromSeconds(120)) Then Throw New TimeoutException("the UI thread did not finish")
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
        If unexpected IsNot Nothing Then Throw New Exception(unexpected)
    End Sub

    ''' <summary>Queues the answer to the next modal dialog.</summary>
    Public Sub Answer(ByVal answer As Action(Of Form))
        answers.Enqueue(answer)
    End Sub

    ''' <summary>Queues a press of the button with that text in the next dialog.</summary>
    Public Sub Press(ByVal text As String)
        Answer(Sub(dialog) Button(dialog, text).PerformClick())
    End Sub

    ''' <summary>Queues an answer to a file dialog: the file type entry and name, then Open or Save.</summary>
    Public Sub ChooseFile(ByVal path As String, Optional ByVal filterIndex As Integer = 0)
        Answer(Sub(dialog)
                   Dim label = All(dialog).OfType(Of Label)().First(Function(l) l.Text = "File name:")
                   Dim boxes = All(dialog).OfType(Of ComboBox)().OrderBy(Function(c) Math.Abs(c.Top - label.Top)).ToList()
                   If filterIndex > 0 Then boxes(1).SelectedIndex = filterIndex - 1
                   boxes(0).Text = path
                   ' The dialog draws thumbnails on a thread of its own; closing it before they
                   ' are done blocks.
                   Dim until = DateTime.Now.AddSeconds(1)
                   While DateTime.Now < until
                       Application.DoEvents()
                   End While
                   All(dialog).OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub)
    End Sub

    Public Function Button(ByVal parent As Control, ByVal text As String) As Button
        Return All(parent).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = text)
    End Function

    Public Iterator Function All(ByVal parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandChild In All(child)
                Yield grandChild
            Next
        Next
    End Function

    ''' <summary>A private field of the program's form, such as one of its controls.</summary>
    Public Function [Get](Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim type = owner.GetType()
        While type IsNot Nothing
            Dim field = type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static)
            If field IsNot Nothing Then Return CType(field.GetValue(owner), T)
            type = type.BaseType
        End While
        Throw New MissingFieldException(owner.GetType().Name, name)
    End Function

    ''' <summary>A drag with the mouse over the control, from one point to another, as the user makes it.</summary>
    Public Sub Drag(ByVal target As Control, ByVal fromPoint As Point, ByVal toPoint As Point, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim send = Sub(name As String, at As Point) target.GetType().GetMethod(name, flags).Invoke(target, {New MouseEventArgs(button, 1, at.X, at.Y, 0)})
        send("OnMouseDown", fromPoint)
        send("OnMouseMove", New Point((fromPoint.X + toPoint.X) \ 2, (fromPoint.Y + toPoint.Y) \ 2))
        send("OnMouseMove", toPoint)
        send("OnMouseUp", toPoint)
    End Sub

    ''' <summary>What the control shows on the screen.</summary>
    Public Function Shot(ByVal target As Control) As Bitmap
        Dim image As New Bitmap(target.Width, target.Height)
        target.DrawToBitmap(image, New Rectangle(0, 0, target.Width, target.Height))
        Return image
    End Function

    ''' <summary>Lets the message loop run for a while, as a user's pause would.</summary>
    Public Sub Pump()
        For i As Integer = 1 To 5
            Application.DoEvents()
            Thread.Sleep(20)
        Next
    End Sub
End Module
