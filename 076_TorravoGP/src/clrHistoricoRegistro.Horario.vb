Partial Public Class clrHistoricoRegistro

    ''' <summary>The indent of the schedule's lines, under the end of their heading
    ''' "Horário Escala de Trabalho:" (27 characters).</summary>
    Private Const glbEspacoJustificado As String = "                           "

End Class
