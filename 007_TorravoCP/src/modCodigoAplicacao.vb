Imports SULibrary

''' <summary>
''' O código de aplicação editado pela máscara do sistema (glbMascaraAplicacao), como os relatórios
''' e as telas o mostram.
''' </summary>
Public Module modCodigoAplicacao

    ''' <summary>
    ''' O código (número, texto digitado com ou sem os pontos da máscara, ou campo) na máscara de
    ''' código de aplicação, completado com zeros à esquerda; vazio (ou nulo) fica vazio.
    ''' </summary>
    Public Function funEditaCodigoAplicacao(ByVal parcdAplicacao As Object) As String

        If parcdAplicacao Is Nothing OrElse IsDBNull(parcdAplicacao) Then Return ""

        Dim locDigitos As String = ""
        For Each locCaractere As Char In CStr(parcdAplicacao)
            If Char.IsDigit(locCaractere) Then locDigitos &= locCaractere
        Next

        If locDigitos = "" Then Return ""

        Return New CodigoAplicacaoSRV().AplicarMascaraCodigoAplicacao(CInt(locDigitos))

    End Function

End Module
