Module Auxiliares

    ''' <summary>
    ''' Writes a language file of the given sections to a new temporary file and returns its path.
    ''' </summary>
    Function ArquivoIdioma(secoes As String) As String
        Dim caminho As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(caminho, "<controls>" & secoes & "</controls>")
        Return caminho
    End Function

    ''' <summary>
    ''' The tooltip text that a ToolTip component set on the control, found through the
    ''' MouseEnter handler that the ToolTip hooks on it; "" when none is set.
    ''' </summary>
    Function Dica(controle As Control) As String
        Dim eventos As ComponentModel.EventHandlerList = GetType(ComponentModel.Component).GetProperty("Events", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(controle)
        Dim chave As Object = GetType(Control).GetField("MouseEnterEvent", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        Dim tratador As [Delegate] = eventos(chave)
        Return If(tratador Is Nothing, "", CType(tratador.Target, ToolTip).GetToolTip(controle))
    End Function

End Module
