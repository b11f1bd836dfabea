Imports System.Reflection
Imports Gupta.SQLBase.Data

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives a form the way a user does: shows it, clicks its buttons, reads its boxes, and answers
' the message box that a job shows.
Module FormDriver
    Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Function Show(Of T As {Form, New})() As T
        Dim form As New T()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ' A control declared WithEvents is a property; any other member is a field.
    Function [Get](Of T)(form As Form, name As String) As T
        Dim prop As PropertyInfo = form.GetType().GetProperty(name, Members)
        If prop IsNot Nothing Then Return CType(prop.GetValue(form, Nothing), T)
        Return CType(form.GetType().GetField(name, Members).GetValue(form), T)
    End Function

    Function Text(form As Form, box As String) As String
        Return [Get](Of Control)(form, box).Text
    End Function

    Sub Click(form As Form, button As String)
        [Get](Of Button)(form, button).PerformClick()
        Application.DoEvents()
    End Sub

    Sub AssertCloseDisposes(Of T As {Form, New})()
        Dim form As T = Show(Of T)()
        Click(form, "cmdFind")
        Click(form, "cmdClearFields")
        Click(form, "cmdClose")
        Assert.True(form.IsDisposed)
    End Sub

    ' Runs the action while a user answers the first modal form that answer takes (it returns
    ' True for the form it has answered).
    Sub Answer(action As Action, answer As Func(Of Form, Boolean))
        Dim answered As Boolean = False
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub(sender, e)
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If Not answered AndAlso answer(open) Then answered = True
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
    End Sub

    ' Runs the action and returns the text of the message box it shows (Nothing when none),
    ' closing the box as a user would.
    Function Message(action As Action) As String
        Dim shown As String = Nothing
        Answer(action,
            Function(open)
                If open.GetType().Name <> "MessageBoxForm" Then Return False
                shown = CStr(open.GetType().GetField("msgbox_text", Members).GetValue(open))
                open.Close()
                Return True
            End Function)
        Return shown
    End Function

    ' Answers a file dialog: types the file name when one is given, then presses the button.
    Function FileDialog(button As String, Optional fileName As String = Nothing) As Func(Of Form, Boolean)
        Return Function(open)
                   If open.GetType().Name <> "DialogForm" Then Return False
                   Dim all = AllControls(open)
                   If fileName IsNot Nothing Then all.OfType(Of ComboBox)().First(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                   all.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
                   Return True
               End Function
    End Function

    Function AllControls(parent As Control) As List(Of Control)
        Dim found As New List(Of Control)
        For Each child As Control In parent.Controls
            found.Add(child)
            found.AddRange(AllControls(child))
        Next
        Return found
    End Function

    ' Runs the action while the named table is away, so that a query on it fails on the server,
    ' and returns what the action returns.
    Function WithoutTable(Of TResult)(table As String, action As Func(Of TResult)) As TResult
        Sql("RENAME TABLE " & table & " TO " & table & "_AWAY")
        Try
            Return action()
        Finally
            Sql("RENAME TABLE " & table & "_AWAY TO " & table)
        End Try
    End Function

    ' Moves before the first Find, which must do nothing, then Find.
    Function FindAfterMoves(Of T As {Form, New})() As T
        Dim form As T = Show(Of T)()
        Click(form, "cmdNavigate2")
        Click(form, "cmdNavigate3")
        Click(form, "cmdFind")
        Return form
    End Function

    ' One statement against the island database through the stand-in, for a test's own set-up,
    ' check or restore.
    Function Sql(statement As String, ParamArray values() As Object) As Object
        Using conn As New SQLBaseConnection("data source=island")
            conn.Open()
            Dim cmd As New SQLBaseCommand(statement, conn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.Add(New SQLBaseParameter("p" & i, values(i)))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Module
