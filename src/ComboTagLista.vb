''' <summary>
''' A ComboBox item: the combo shows Texto, and the entry's Nome is kept alongside.
''' </summary>
Public Class ComboTagLista

    Public Texto As String
    Public Nome As String
    Public Valor As Object

    Public Sub New(Texto As String, Nome As String, Valor As Object)
        Me.Texto = Texto
        Me.Nome = Nome
        Me.Valor = Valor
    End Sub

    Public Overrides Function ToString() As String
        Return Texto
    End Function

End Class
