' Helpers for an accounting-event form. One looks up a single description column by key in a table
' passed by the caller, limited to integration type 1 and the level stored in glfCdTipoDespesa.
' Two others scan the shared glfTabelaCampo rows: one matches a retention code against campo1, the
' other matches a fact code against campo5. The last two apply or remove the category mask held in
' glfMascaraCE2, which must be set before formatting.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports Torravo.GP.modComum
Imports SULibrary.modSUStrings
Imports SULibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEventoContabil
    Inherits frmBase

    Dim snpParametrosIntegracao As DAORecordset

    Private Function funBuscaDescricaoTipoDespesa(parTabela As String, parCodigo As String, parCampoChave As String, parCampoDescricao As String) As String


        Dim strDescricao As String
        Dim snpSelect As DAORecordset

        strDescricao = ""
        If Trim(parCodigo) <> "" Then
            ' Rows are read only when supCreateRecordset returns False; otherwise, or for a blank
            ' code, the result is an empty string. Quotes are doubled so both values stay inside
            ' the quoted literals.
            If Not supCreateRecordset("SELECT " & parCampoDescricao & " FROM " & parTabela & " WHERE " & parCampoChave & " = """ & supDuplicaAspas(parCodigo) & """ AND cdTipoIntegracao = 1 AND cdNivelEstruturaLancamento =""" & supDuplicaAspas(glfCdTipoDespesa) & """", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpSelect) Then
                If Not snpSelect.EOF Then
                    strDescricao = snpSelect.Fields(parCampoDescricao).Value
                End If
                snpSelect.Close()
            End If
        End If
        funBuscaDescricaoTipoDespesa = strDescricao

    End Function
    Dim glfCdTipoDespesa As String

    Dim LocCdOrganogramaContabil As Short
    Private Function funBuscaFatoRetencao(cdFatoRetencao As Short) As Boolean
        funBuscaFatoRetencao = False
        ' Starts at index 1 and never exits early, so the result is True if any row's campo1
        ' matches numerically.
        For i As Short = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
            If Val(glfTabelaCampo(i).campo1) = cdFatoRetencao Then
                funBuscaFatoRetencao = True
            End If
        Next i
    End Function

    Private Function funPermiteAlterarTipoRegistro(cdFatoContabil As String, cdTipoRegistro As String) As Boolean
        funPermiteAlterarTipoRegistro = True
        ' Only record type 2 is restricted: it is refused when any campo5 equals the fact code as
        ' a string.
        If Val(cdTipoRegistro) = 2 Then
            For i As Short = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                If cdFatoContabil = glfTabelaCampo(i).campo5 Then
                    Return False
                End If
            Next
        End If
        Return True
    End Function

    Dim locUsaUG As Short
    Dim locUGS() As String
    Dim locEmCopia As Short
    Dim locOrdena As Short
    Dim locAlterouGrid As Boolean
    Dim locFalhaVal As Boolean
    Dim locFalhaMsg As Short
    Dim glfMascaraCE As String

    Dim glfMascaraCE2 As String
    Private Function funFormatCatEconomica(strCodigo As String) As String
        Dim strMascara As String

        ' Each # becomes 0, so mask "#.##" is passed to Format6 as "0.00".
        strMascara = Replace(glfMascaraCE2, "#", "0")
        Return VB6Methods.Format6(strCodigo, strMascara, 0, 0)

    End Function

    Dim locTamanhoMasc() As String

    Private Function funUnformatCatEconomica(strCodigo As String) As String
        'Tira a mascara vinda do banco
        Return supTiraMascara(strCodigo, "")
    End Function

End Class
