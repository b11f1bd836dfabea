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
        Click(form, "cmdClose")
        Assert.True(form.IsDisposed)
    End Sub

    ' Runs the action and returns the text of the message box it shows (Nothing when none),
    ' closing the box as a user would.
    Function Message(action As Action) As String
        Dim shown As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub(sender, e)
                For Each open As Form In Application.OpenForms
                    If open.GetType().Name = "MessageBoxForm" Then
                        shown = CStr(open.GetType().GetField("msgbox_text", Members).GetValue(open))
                        open.Close()
                        Return
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return shown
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
