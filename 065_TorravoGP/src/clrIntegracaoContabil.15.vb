' Sets up break fields for an integration file layout, creates a work table with one column per
' break field, and starts the report header. VerificaCamposQuebraRegistro runs two queries in
' order, first on fields from CampoBaseDadosIntegracao and then on fields from VariavelCampo, both
' limited to record types 1 and 3 with sqQuebra above zero. It appends each result to the shared
' ArrayQuebraCampo, then builds and runs a CREATE TABLE on the work database. The array is only
' ever grown, so entries already in it are kept. InicializaRelatorio builds the header template
' passed to supInicializaRelatorio.
Imports Torravo.SULibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrIntegracaoContabil
    Inherits SULibrary.SUControlador

    Private Sub VerificaCamposQuebraRegistro()

        'Quebra Identificador Tabela Integração
        glbSQL = "Select CampoBaseDadosIntegracao.cdCampo, nmCampo, CampoBaseDadosIntegracao.tpCampo, CampoBaseDadosIntegracao.nrTamanho, CampoBaseDadosIntegracao.nrDecimais, cdTipoRegistro "
        glbSQL = glbSQL + " from FormatacaoArquivoIntegracao, CampoBaseDadosIntegracao"
        glbSQL = glbSQL + " where cdFormatacao =" & Val(mskCdFormatacao.Text)
        glbSQL = glbSQL + " and cdTipoFormatacao = " & Val(mskcdtipointegracao.Text)
        glbSQL = glbSQL + " and (cdTipoRegistro = 1"
        glbSQL = glbSQL + " or  cdTipoRegistro = 3)"
        glbSQL = glbSQL + " and sqQuebra > 0"
        glbSQL = glbSQL + " and CampoBaseDadosIntegracao.cdCampo = FormatacaoArquivoIntegracao.cdCampo"
        glbSQL = glbSQL + " order by cdTipoRegistro, sqQuebra"
        ' If this query fails, the method exits before the variable-field query and before the
        ' table is created.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, prdTypeSnapshotReadWrite, glbPlataforma) Then
            Exit Sub
        End If
        Do While Not glbSnapShot.EOF
            ' Grows the array by one slot and keeps existing entries, so each row is written at
            ' the new upper bound.
            ReDim Preserve ArrayQuebraCampo(UBound6(ArrayQuebraCampo, 1) + 1)
            ArrayQuebraCampo(UBound6(ArrayQuebraCampo, 1)).campo1 = glbSnapShot("nmCampo").Value
            ArrayQuebraCampo(UBound6(ArrayQuebraCampo, 1)).campo5 = glbSnapShot("tpCampo").Value
            ' Total width is size plus decimals, for example 10 + 2 = 12. This value later becomes
            ' the VARCHAR length or sets the numeric column type.
            ArrayQuebraCampo(UBound6(ArrayQuebraCampo, 1)).campo6 = glbSnapShot("nrTamanho").Value + glbSnapShot("nrDecimais").Value
            ArrayQuebraCampo(UBound6(ArrayQuebraCampo, 1)).campo7 = glbSnapShot("cdTipoRegistro").Value
            ' "N" marks a base-database field, and "S" below marks a variable field, so later code
            ' can tell the two sources apart.
            ArrayQuebraCampo(UBound6(ArrayQuebraCampo, 1)).campo8 = "N"
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        glbSQL = "Select nrVariavelCampo as cdCampo, dsIdentificacaoCampo as nmCampo, VariavelCampo.tpCampo, vlTamanhoCampo as nrTamanho, vlDecimaisCampo as nrDecimais, cdTipoRegistro "
        glbSQL = glbSQL + " from FormatacaoArquivoIntegracao, VariavelCampo"
        glbSQL = glbSQL + " where cdFormatacao =" & Val(mskCdFormatacao.Text)
        glbSQL = glbSQL + " and cdTipoFormatacao = " & Val(mskcdtipointegracao.Text)
        glbSQL = glbSQL + " and (cdTipoRegistro = 1"
        glbSQL = glbSQL + " or  cdTipoRegistro = 3)"
        glbSQL = glbSQL + " and sqQuebra > 0"
        glbSQL = glbSQL + " and cdVariavelTipo =" & Val(mskcdtipointegracao.Text)
        glbSQL = glbSQL + " and nrVariavelCampo = FormatacaoArquivoIntegracao.cdCampo"
        glbSQL = glbSQL + " order by cdTipoRegistro, sqQuebra"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, prdTypeSnapshotReadWrite, glbPlataforma) Then
            Exit Sub
        End If
        Do While Not glbSnapShot.EOF
            ReDim Preserve ArrayQuebraCampo(UBound6(ArrayQuebraCampo, 1) + 1)
            ' Keeps up to 7 characters after the first dot, so "Conta.Codigo" gives "Codigo". With
            ' no dot, InStr returns 0 and the text starts at its first character.
            ArrayQuebraCampo(UBound6(ArrayQuebraCampo, 1)).campo1 = Mid(glbSnapShot("nmCampo").Value, InStr(glbSnapShot("nmCampo").Value, ".") + 1, 7)
            ArrayQuebraCampo(UBound6(ArrayQuebraCampo, 1)).campo5 = glbSnapShot("tpCampo").Value
            ArrayQuebraCampo(UBound6(ArrayQuebraCampo, 1)).campo6 = glbSnapShot("nrTamanho").Value + glbSnapShot("nrDecimais").Value
            ArrayQuebraCampo(UBound6(ArrayQuebraCampo, 1)).campo7 = glbSnapShot("cdTipoRegistro").Value
            ArrayQuebraCampo(UBound6(ArrayQuebraCampo, 1)).campo8 = "S"
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' Sizes locTotalQuebraCampo to the same upper bound so the two arrays line up by index.
        Redim6(locTotalQuebraCampo, 0, UBound6(ArrayQuebraCampo, 1))

        'Verifica as Quebras de Registros
        glbSQL = "CREATE TABLE " & LocNomeTabelaWork
        ' cdTipoRegistro always comes first, and dsConteudo always comes last. Every break column
        ' adds a trailing comma, and the final dsConteudo column closes the list.
        glbSQL = glbSQL & "(cdTipoRegistro INT NOT NULL ,"
        If UBound6(ArrayQuebraCampo, 1) > 0 Then
            ' Starts at index 1, so slot 0 never becomes a column.
            For x = 1 To UBound6(ArrayQuebraCampo, 1)
                ' Entries with an empty name, and types other than A, N or D, add no column.
                If ArrayQuebraCampo(x).campo1 <> "" Then
                    Select Case UCase(ArrayQuebraCampo(x).campo5)
                        Case "A"
                            glbSQL = glbSQL & ArrayQuebraCampo(x).campo1 & " VARCHAR (" & ArrayQuebraCampo(x).campo6 & "),"
                        Case "N"
                            ' A numeric width above 4 maps to FLOAT and anything else to SMALLINT.
                            ' For example, width 12 gives FLOAT and width 3 gives SMALLINT.
                            If Val(ArrayQuebraCampo(x).campo6) > 4 Then
                                glbSQL = glbSQL & ArrayQuebraCampo(x).campo1 & " FLOAT,"
                            Else
                                glbSQL = glbSQL & ArrayQuebraCampo(x).campo1 & " SMALLINT,"
                            End If
                        Case "D"
                            glbSQL = glbSQL & ArrayQuebraCampo(x).campo1 & " DATETIME,"
                    End Select
                End If
            Next x
        End If
        glbSQL = glbSQL & "dsConteudo TEXT)"

        ' The table is created in the work database, not in the company database that was queried
        ' above.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, prdTypeSnapshotAddErrIfExist, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    Private Function InicializaRelatorio(ByVal pIdImprimeRodape As String) As Boolean
        ' The header carries the company name, the movement date range, and the reference date as
        ' mm/yyyy. "<SR>" is appended only when pIdImprimeRodape is "N".
        InicializaRelatorio = supInicializaRelatorio(116, "<@ " & _
                                                                glbNomeEmpresa & _
                                                                "@><@ Movimento: " & _
                                                                mskdtDe.FormattedText & " - " & mskdtAte.FormattedText & _
                                                                "@><@" & _
                                                                Format6(glbDtRef, "mm/yyyy", 0, 0) & _
                                                                "@><1/6>" & _
                                                                If(pIdImprimeRodape = "N", "<SR>", ""), Nothing)

    End Function

End Class
