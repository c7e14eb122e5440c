Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentacaoPessoal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Writes one movement line (the 21 fields of locMovimentos' last entry) into the movements'
    ''' temporary table locNomeTabela2, which TabelaTempCria makes with columns campo1 to campo21;
    ''' the report then reads it back by campo2 (matrícula/contrato).
    ''' </summary>
    Private Sub gravaMovimentosTabTemp(ParamArray parCampos() As Object)
        Dim locColunas As String = ""
        Dim locValores As String = ""
        Dim locConteudo(parCampos.Length - 1) As Object

        For i As Integer = 0 To parCampos.Length - 1
            locColunas = locColunas & If(i > 0, ", ", "") & "campo" & CStr(i + 1)
            locValores = locValores & If(i > 0, ", ", "") & "?"
            locConteudo(i) = If(parCampos(i) Is Nothing, "", CStr(parCampos(i)))
        Next

        glbSQL = "INSERT INTO " & locNomeTabela2 & " (" & locColunas & ") VALUES (" & locValores & ")"
        supExecutaSQLParametros(glbSQL, glbDataBaseEmpresa, locConteudo)
    End Sub

    ''' <summary>The leaving of a selection field: like EntradaCampo, nothing to do on this screen.</summary>
    Private Sub SaidaCampo(ByVal Control)

    End Sub

End Class
