' Test helper: closes each message box that the code under test opens and keeps its caption, so
' that a test can run code that calls MsgBox. Tests share the working folder, so none run in
' parallel.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Friend Class Janelas
    Implements IDisposable

    Public ReadOnly Titulos As New List(Of String)
    Private WithEvents Relogio As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub Relogio_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Relogio.Tick
        For Each Janela As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Janela.GetType().Name = "MessageBoxForm" Then
                Titulos.Add(Janela.Text)
                Janela.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Relogio.Dispose()
    End Sub
End Class
