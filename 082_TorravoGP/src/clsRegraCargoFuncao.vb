''' <summary>
''' #18 - Acumulação de Cargos
''' #19 - Cargo de Dedicação Exclusiva
''' #23 - Contagem de Tempo Especial da Folha
''' </summary>
''' <remarks></remarks>
Class clsRegraCargoFuncao
    Implements clsRegra

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As VBLibrary.DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim camposStr As String
        ' The reference date is written month/day/year inside # delimiters, so only positions
        ' still active on glbDtRef are read.
        camposStr = " SELECT * FROM CARGO WHERE dtDesativacao is null or dtDesativacao > #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# ORDER BY CdCargo"

        Dim rs As VBLibrary.DAORecordset
        Dim helper As clsRegrasUtils = New clsRegrasUtils

        ' Parallel arrays that index i keeps aligned: the recordset column, the eSocial rule name,
        ' and the label used in messages.
        Dim colunas(3) As String, colunasEsocial(3) As String, colunasTXT(3) As String


        ' The condition holds when supCreateRecordset returns True (-1), since Not of -1 is 0. On
        ' failure no row is checked.
        If (Not SULibrary.modSUSQL.supCreateRecordset(camposStr, 0, Nothing, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, rs)) = 0 Then
            colunas(0) = "acumCargo" : colunasEsocial(0) = "acumCargo" : colunasTXT(0) = "Acumulação de Cargos"
            colunas(1) = "dedicExcl" : colunasEsocial(1) = "dedicExcl" : colunasTXT(1) = "Cargo de Dedicação Exclusiva"
            colunas(2) = "contagemEsp" : colunasEsocial(2) = "contagemEsp" : colunasTXT(2) = "Contagem de Tempo Especial da Folha"
            ' The column cdTpProvimento is checked against the eSocial rule named "tpProv".
            colunas(3) = "cdTpProvimento" : colunasEsocial(3) = "tpProv" : colunasTXT(3) = "Tipo de Provimento"

            Do While Not rs.EOF
                Dim i As Short
                For i = 0 To VBLibrary.VB6ArrayMethods.UBound6(colunas, 1)

                    ' A null column is reported as null, and only a non-null value is tested
                    ' against eSocial valid values, so each column yields at most one message per
                    ' position. Every message is keyed by "code - name".
                    If IsNull(rs(colunas(i)).Value) Then
                        Relatorio.AdicionarMensagemRelatorio(helper.GetDescricaoCampo(colunas(i), "Cargo", colunasTXT(i)) & " está nulo. ", "" & (rs("cdCargo").Value) & " - " & rs("nmCargo").Value)
                        itemValidacao.AumentaQuantidadeErros()
                    ElseIf Not (helper.ValorValidoEsocialCampoItem(rs(colunas(i)).Value, colunasEsocial(i), "")) Then
                        Relatorio.AdicionarMensagemRelatorio("Campo " & helper.GetDescricaoCampo(colunas(i), "Cargo", colunasTXT(i)) & " sem informação cadastrada.", "" & (rs("cdCargo").Value) & " - " & rs("nmCargo").Value)
                        itemValidacao.AumentaQuantidadeErros()
                    End If
                Next

                ' The CBO code is checked separately with IsInvalidValue instead of the eSocial
                ' value table.
                If IsNull(rs("cdCboCargo").Value) Then
                    Relatorio.AdicionarMensagemRelatorio(helper.GetDescricaoCampo("cdCboCargo", "Cargo", "Código do CBO") & " está nulo.", "" & (rs("cdCargo").Value) & " - " & rs("nmCargo").Value)
                    itemValidacao.AumentaQuantidadeErros()
                ElseIf helper.IsInvalidValue(rs, "cdCboCargo") Then
                    Relatorio.AdicionarMensagemRelatorio("Valor inválido para campo " & helper.GetDescricaoCampo("cdCboCargo", "Cargo", "Código do CBO") & ".", "" & (rs("cdCargo").Value) & " - " & rs("nmCargo").Value)
                    itemValidacao.AumentaQuantidadeErros()
                End If

                If IsNull(rs("nmCargo").Value) Then
                    ' A null name is tolerated when cdTpProvimento is 2, and reported for any
                    ' other provision type.
                    If rs("cdTpProvimento").Value <> 2 Then
                        Relatorio.AdicionarMensagemRelatorio(helper.GetDescricaoCampo("nmCargo", "Cargo", "Descrição do cargo") & " está nulo.", "" & (rs("cdCargo").Value) & " - " & rs("nmCargo").Value)
                        itemValidacao.AumentaQuantidadeErros()
                    End If
                ElseIf helper.IsInvalidValue(rs, "nmCargo") Then
                    Relatorio.AdicionarMensagemRelatorio("Valor inválido para campo " & helper.GetDescricaoCampo("nmCargo", "Cargo", "Descrição do cargo") & ".", "" & (rs("cdCargo").Value) & " - " & rs("nmCargo").Value)
                    itemValidacao.AumentaQuantidadeErros()
                End If
                rs.MoveNext()
            Loop
        End If
    End Function

    ''' <summary>
    ''' Returns True when EMPRESA has at least one row with one of the four listed legal-nature
    ''' codes. It returns False when there is no such row or the query fails.
    ''' </summary>
    Private Function NaturezaFiscalEmpresaEhValidaParaItens345()
        Dim sql As String
        sql = " SELECT * FROM EMPRESA WHERE CdNaturezaJuridica IN('101-5','104-0','107-4','116-3') "
        Dim rs As VBLibrary.DAORecordset
        NaturezaFiscalEmpresaEhValidaParaItens345 = False
        If (Not SULibrary.modSUSQL.supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, rs)) = 0 Then
            NaturezaFiscalEmpresaEhValidaParaItens345 = Not rs.EOF
        End If
    End Function
End Class
