Partial Module modComum

    ''' <summary>
    ''' Opens the calendar (modal) on the date of parCampo: glbdtCalendario takes the field's text
    ''' first and holds the chosen date when the calendar closes; the caller reads it from there
    ''' (076 clrRegistroEmpregado.9).
    ''' </summary>
    Public Sub AbreCalendario(ByVal parCampo As Object)
        glbdtCalendario = parCampo.Text
        GPForms.frmCalendario.Show(1, Nothing)
    End Sub

End Module
