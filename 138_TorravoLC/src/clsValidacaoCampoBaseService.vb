' Base for field validators. A subclass stores the field under check with AtribuiCampo, then
' raises messages or aborts through helpers that pass that field on to LancaMsgInterrupcao or
' LancaSilentAbort.
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum

Public MustInherit Class clsValidacaoCampoBaseService

    ''' <summary>
    ''' The last field given to AtribuiCampo. It is typed Object so one slot holds any of the three
    ''' field kinds.
    ''' </summary>
    Dim campo As Object

    ''' <summary>
    ''' The mask overload also clears the description, so a failed check leaves no stale text in the
    ''' field.
    ''' </summary>
    Protected Sub AtribuiCampo(ByVal parCampo As ISUMask)
        campo = parCampo
        parCampo.Description = String.Empty
    End Sub

    Protected Sub AtribuiCampo(ByVal parCampo As VB6ComboBox)
        campo = parCampo
    End Sub

    Protected Sub AtribuiCampo(ByVal parCampo As SUCommandButton)
        campo = parCampo
    End Sub

    Protected Sub LancaMsgValidacao(ByVal format As String, ByVal ParamArray args As Object())
        LancaMsgValidacao(String.Format(format, args))
    End Sub

    Protected Sub LancaMsgValidacao(ByVal msg As String)
        LancaMsgInterrupcao(msg, campo)
    End Sub

    Protected Sub LancaSilentAbortInternal()
        LancaSilentAbort(campo)
    End Sub

    Protected Sub CampoPreenchido()
        TrataBoolEx(supCampoPreenchido(campo))
    End Sub

End Class
