Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices

<Assembly: Apartment(Threading.ApartmentState.STA)>

''' <summary>
''' Drives a program's Form1 as its own events do: private handlers and fields by reflection, and
''' modal message boxes and file dialogs answered from a timer while they are open.
''' </summary>
Public Module Harness
    Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>Texts of the message boxes answered so far.</summary>
    Public Messages As New List(Of String)
    Private Timers As New List(Of Timer)

    Public Function Show(Of T As {Form, New})() As T
        Messages.Clear()
        Dim f As New T()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Calls a handler; an event handler given no arguments gets (form, EventArgs.Empty).</summary>
    Public Function Run(f As Object, name As String, ParamArray args() As Object) As Object
        Dim m = f.GetType().GetMethod(name, Flags)
        If args.Length = 0 AndAlso m.GetParameters().Length = 2 Then args = New Object() {f, EventArgs.Empty}
        Try
            Return m.Invoke(f, args)
        Catch ex As TargetInvocationException
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    ''' <summary>A field, or a WithEvents control by its property.</summary>
    Public Function Member(f As Object, name As String) As Object
        Dim fi = f.GetType().GetField(name, Flags)
        If fi IsNot Nothing Then Return fi.GetValue(f)
        Return f.GetType().GetProperty(name, Flags).GetValue(f)
    End Function

    ''' <summary>A mouse button released on the picture box at (x, y).</summary>
    Public Sub ClickAt(f As Object, x As Integer, y As Integer, Optional button As MouseButtons = MouseButtons.Left)
        Run(f, "PictureBox1_MouseUp", f, New MouseEventArgs(button, 1, x, y, 0))
    End Sub

    ''' <summary>
    ''' Presses the given buttons, in order, on the next message boxes that open, and records
    ''' their texts in Messages.
    ''' </summary>
    Public Sub Answer(ParamArray buttons() As String)
        Dim left As New Queue(Of String)(buttons)
        StartTimer(Function(dialog)
                       Dim b = FindControl(Of Button)(dialog, Function(c) c.Text = left.Peek())
                       If b Is Nothing Then Return False
                       Messages.Add(CStr(dialog.GetType().GetField("msgbox_text", Flags).GetValue(dialog)))
                       left.Dequeue()
                       b.PerformClick()
                       Return left.Count = 0
                   End Function)
    End Sub

    ''' <summary>Gives the next file dialog a full path, or cancels it when path is Nothing.</summary>
    Public Sub AnswerFile(path As String)
        StartTimer(Function(dialog)
                       If path IsNot Nothing Then FindControl(Of ComboBox)(dialog, Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = path
                       FindControl(Of Button)(dialog, Function(b) If(path Is Nothing, b.Text = "Cancel", b.Text = "Open" OrElse b.Text = "Save")).PerformClick()
                       Return True
                   End Function)
    End Sub

    Private Sub StartTimer(act As Func(Of Form, Boolean))
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each dialog As Form In Application.OpenForms
                                   If dialog.Modal Then
                                       If act(dialog) Then t.Stop()
                                       Exit For
                                   End If
                               Next
                           End Sub
        Timers.Add(t)
        t.Start()
    End Sub

    Public Sub StopTimers()
        For Each t In Timers
            t.Dispose()
        Next
        Timers.Clear()
    End Sub

    Private Function FindControl(Of T As Control)(parent As Control, match As Func(Of T, Boolean)) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso match(CType(c, T)) Then Return CType(c, T)
            Dim found = FindControl(Of T)(c, match)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>A path for a new file in the temporary folder.</summary>
    Public Function TempFile(extension As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
    End Function
End Module

''' <summary>
''' A program's Form1 under test, its buttons pressed through their handlers. Every form a test
''' opened is closed after it, and its dialog timers stopped.
''' </summary>
Public MustInherit Class FormTests(Of T As {Form, New})
    Protected f As T

    Protected Sub Press(ParamArray buttons() As String)
        For Each b In buttons
            Run(f, b & "_Click")
        Next
    End Sub

    Protected Function Count(name As String) As Integer
        Return Member(f, name)
    End Function

    <TearDown>
    Public Sub CloseForms()
        StopTimers()
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
            form.Dispose()
        Next
    End Sub
End Class
