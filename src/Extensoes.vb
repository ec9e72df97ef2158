Public Module Extensoes

    ''' <summary>
    ''' Every control inside the given one, at any depth, each before its own children.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function FindAllChildren(Controle As Control) As List(Of Control)
        Dim lista As New List(Of Control)

        For Each filho As Control In Controle.Controls
            lista.Add(filho)
            lista.AddRange(filho.FindAllChildren)
        Next

        Return lista
    End Function

End Module
