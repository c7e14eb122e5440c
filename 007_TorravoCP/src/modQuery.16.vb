' Rebuilds SQL views in the movement database that flatten expense records together with their
' nature-of-expense, application code and source-complement data. Each function first drops its
' view and ignores any failure, so a missing view does not stop the run. It then builds a CREATE
' VIEW statement piece by piece in the shared glbSQL variable and executes it. The public function
' also reads mask widths from ParametrosOrcamento first and unions primary and secondary expenses.
' Its flag chooses the view name and whether inactive nature occurrences are kept. Optional
' columns and joins are added only when probes find the matching column or data in the database.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Module modQuery

    ''' <summary>
    ''' Returns False if the parameter query or the final CREATE fails, otherwise True.
    ''' parTodaSituacao True builds the _TODASITUACAO view and drops the idSituacao = 0 filter, so
    ''' it keeps natures whose latest occurrence has any situation. glbSQL is overwritten, so it
    ''' must not hold anything the caller still needs.
    ''' </summary>
    Public Function fun_DATAVIEW_Despesa_DespesaSecundaria(Optional ByVal parTodaSituacao As Boolean = False) As Boolean
        Dim bytMascaraUnidade As Short
        Dim bytMascaraDepartamento As Short
        Dim rsParOrcamento As DAORecordset
        'CONFERE SE EXISTE TABELA PARAMETRO ORCAMENTO

        If supConsultaSQL("SELECT nrMascaraUnidade, nrMascaraDepartamento FROM ParametrosOrcamento", 128, glbDatabaseMvtoODBC, rsParOrcamento) = False Then
            ' Returning here happens before any DROP runs, so an existing view is left untouched
            ' when the parameters table cannot be read.
            Return False
        Else
            ' When ParametrosOrcamento has no rows, both masks stay 0 and the department segment
            ' is left out of cdProgramaTrabalho below.
            If rsParOrcamento.EOF = False Then
                bytMascaraUnidade = Val(rsParOrcamento("nrMascaraUnidade").Value)
                bytMascaraDepartamento = Val(rsParOrcamento("nrMascaraDepartamento").Value)
            End If
            rsParOrcamento.Close()
        End If

        'CONFERE SE VIEW EXISTE, DELETANDO-A CASO AFIRMATIVO
        If parTodaSituacao = True Then
            ' The DROP result is ignored on purpose, so a first run with no existing view still
            ' reaches the CREATE.
            glbSQL = "DROP VIEW DATAVIEW_DESPESA_DESPESASECUNDARIA_TODASITUACAO"
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpRecordSetPadrao, glbPlataforma) Then
                'CASO A VIEW NAO EXISTA, CONTINUA A PROCESSAR
            End If
        Else

            glbSQL = "DROP VIEW DATAVIEW_DESPESA_DESPESASECUNDARIA"
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpRecordSetPadrao, glbPlataforma) Then
                'CASO A VIEW NAO EXISTA, CONTINUA A PROCESSAR
            End If
        End If

        'CRIA A NOVA VIEW
        If parTodaSituacao = True Then
            glbSQL = "CREATE VIEW DATAVIEW_DESPESA_DESPESASECUNDARIA_TODASITUACAO AS"
        Else
            glbSQL = "CREATE VIEW DATAVIEW_DESPESA_DESPESASECUNDARIA AS"
        End If
        glbSQL = glbSQL & " SELECT cdUnidadeGestora, cdDespesa, cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubprograma, cdDestino, "
        glbSQL = glbSQL & " cdProjetoAtividade,cdSubProjetoSubAtividade, cdFonteRecurso, idPrecatorio, idEsfera, idIncorporacaoPatrimonial, "
        ' Primary expenses get -1 as cdDespesaPrincipal, and secondary rows below carry their
        ' parent cdDespesa. This lets consumers of the view tell the two kinds apart.
        glbSQL = glbSQL & " idTipoDotacao, idTipoDotacaoTCE, idTipoVinculo, cdNaturezaDespesa, dsNaturezaDespesa, dsDetalhadaNaturezaDespesa, -1 AS cdDespesaPrincipal, "
        glbSQL = glbSQL & " OCORRENCIA.idTipo AS TipoNatureza, "
        glbSQL = glbSQL & " COALESCE(idCodigoAplicacao,0) AS cdAplicacao, "
        glbSQL = glbSQL & " COALESCE(PPACA.cdAplicacao,0) AS cdAplicacaoTC, "
        glbSQL = glbSQL & " COALESCE(PPACA.nmAplicacao,' ') AS nmAplicacao, "
        ' The program-of-work code is built by left-padding each segment. Example with unit mask
        ' 3, no department mask and glbPortaria42 not 1: orgao 5, unidade '7', funcao 4, programa
        ' 12, subprograma 34, destino 1, projeto 5 gives '05.007 04.012 0034 1.005'.
        glbSQL = glbSQL & " RIGHT('00' + CONVERT(VARCHAR, cdOrgao), 2) + '.' + "
        glbSQL = glbSQL & " REPLICATE('0', " & bytMascaraUnidade & " - LEN(cdUnidade)) + RTrim(cdUnidade) + "
        ' The department segment and its period are added only when a positive department mask was
        ' read, so a mask of 0 removes it from both halves.
        If bytMascaraDepartamento > 0 Then
            glbSQL = glbSQL & " '.' + REPLICATE('0', " & bytMascaraDepartamento & " - LEN(cdDepartamento)) + RTrim(cdDepartamento) + "
        End If
        glbSQL = glbSQL & "' ' + RIGHT('00' + CONVERT(VARCHAR, cdFuncao), 2) + '.' + "

        ' With glbPortaria42 = 1 the program is cut to 2 digits and the subprogram to 3, so
        ' programa 12 and subprograma 34 become '12' and '034' instead of '012' and '0034'.
        If glbPortaria42 = 1 Then
            glbSQL = glbSQL & " RIGHT('000' + CONVERT(VARCHAR, cdPrograma), 2) + ' ' + "
            glbSQL = glbSQL & " RIGHT('0000' + CONVERT(VARCHAR, cdSubPrograma), 3) + ' ' + "
        Else
            glbSQL = glbSQL & " RIGHT('000' + CONVERT(VARCHAR, cdPrograma), 3) + ' ' + "
            glbSQL = glbSQL & " RIGHT('0000' + CONVERT(VARCHAR, cdSubPrograma), 4) + ' ' + "
        End If

        glbSQL = glbSQL & " CONVERT(VARCHAR, cdDestino) + '.' + "
        glbSQL = glbSQL & " RIGHT('000' + CONVERT(VARCHAR, cdProjetoAtividade), 3) "

        ' The subproject segment is appended only if some ProjetoAtividade row has a nonzero
        ' value, so the code's shape depends on data at the time the view is built.
        If supExisteSQL("SELECT TOP 1 1 FROM ProjetoAtividade WHERE cdSubprojetoSubatividade > 0", 512, glbDatabaseMvtoODBC) = True Then
            glbSQL = glbSQL & " + ' ' + RIGHT('000' + CONVERT(VARCHAR, cdSubprojetoSubatividade), 3) "
        End If

        glbSQL = glbSQL & " AS cdProgramaTrabalho, "

        glbSQL = glbSQL & " Despesa.idNaturezaDespesa, "
        glbSQL = glbSQL & " cdCategoriaNivel2 AS cdGrupoDespesa "

        ' The UNION needs both SELECTs to give the same number of columns in the same order. Any
        ' optional column added here has a matching condition in the secondary half.
        If funExisteCampoIdConsorcioPublico("Despesa") Then
            glbSQL = glbSQL & ", idConsorcioPublico "
        End If

        'CONFERE SE A BASE DESPESA TEM ID_COMPLEMENTO_FONTE E CD_COMPLEMENTO_FONTE
        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.Movimento) = True Then
            ' COALESCE turns a missing complement into 0, so rows without a complement still
            ' appear with a numeric value rather than NULL.
            glbSQL = glbSQL & ", COALESCE(Despesa.ID_COMPLEMENTO_FONTE,0) AS ID_COMPLEMENTO_FONTE "
            glbSQL = glbSQL & ", COALESCE(CMP.CD_COMPLEMENTO, 0) AS CD_COMPLEMENTO "
        End If

        glbSQL = glbSQL & " FROM Despesa INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa ND"
        glbSQL = glbSQL & " ON Despesa.idNaturezaDespesa = ND.idNaturezaDespesa "
        glbSQL = glbSQL & " INNER JOIN (SELECT NDO.* FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaOcorrencia NDO"
        ' Picks each nature's occurrence with the latest dtAlteracao up to the movement year. The
        ' Max subquery ignores idSituacao, so when filtering, a nature whose latest occurrence is
        ' not situation 0 yields no row at all.
        glbSQL = glbSQL & " WHERE Year(NDO.dtAlteracao) <= " & Year(glbDtMovimento)
        If parTodaSituacao = False Then
            glbSQL = glbSQL & " AND idSituacao = 0 "
        End If
        glbSQL = glbSQL & " AND dtAlteracao = (SELECT Max(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaOcorrencia DO"
        glbSQL = glbSQL & " WHERE DO.idNaturezaDespesa = NDO.idNaturezaDespesa AND Year(DO.dtAlteracao) <= " & Year(glbDtMovimento) & ")"
        glbSQL = glbSQL & " ) OCORRENCIA "

        glbSQL = glbSQL & " ON ND.idNaturezaDespesa = OCORRENCIA.idNaturezaDespesa"
        ' This grouped join only filters rows, since dtVigencia is never selected. A nature whose
        ' vigencia has no reference date up to the movement year is dropped by the INNER JOIN.
        glbSQL = glbSQL & " INNER JOIN (SELECT NDV.idNaturezaDespesaVigencia, MAX(NDV.dtReferencia) dtVigencia"
        glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaVigencia NDV"
        glbSQL = glbSQL & " WHERE Year(NDV.dtReferencia) <= " & Year(glbDtMovimento)
        glbSQL = glbSQL & " GROUP BY NDV.idNaturezaDespesaVigencia) VIGENCIA"
        glbSQL = glbSQL & " ON ND.idNaturezaDespesaVigencia = VIGENCIA.idNaturezaDespesaVigencia"
        ' The LEFT JOIN keeps expenses with no application code, and the COALESCE calls above turn
        ' those into 0 and a single space.
        glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao PPACA "
        glbSQL = glbSQL & " ON Despesa.cdAplicacao = PPACA.idCodigoAplicacao "

        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.Movimento) = True Then
            glbSQL = glbSQL & String.Format(" LEFT JOIN {0}PPA.dbo.COMPLEMENTO_FONTE CMP ON (CMP.ID = Despesa.ID_COMPLEMENTO_FONTE)", glbPrefixoPPA)
        End If

        ' UNION also removes any duplicate rows between the two halves.
        glbSQL = glbSQL & " UNION "

        'DESPESA SECUNDARIA
        glbSQL = glbSQL & " SELECT DS.cdUnidadeGestora, DS.cdDespesaSecundaria, DS.cdOrgao, DS.cdUnidade, DS.cdDepartamento, DS.cdFuncao, DS.cdPrograma, "
        glbSQL = glbSQL & " DS.cdSubprograma, DS.cdDestino, DS.cdProjetoAtividade, DS.cdSubProjetoSubAtividade, DS.cdFonteRecurso, "
        glbSQL = glbSQL & " DS.idPrecatorio, DS.idEsfera, D.idIncorporacaoPatrimonial, D.idTipoDotacao, D.idTipoDotacaoTCE, D.idTipoVinculo, "
        ' Secondary rows take the nature description from their own occurrence. The grouping,
        ' dotation and link fields come from the parent Despesa row (alias D).
        glbSQL = glbSQL & " ND.cdNaturezaDespesa, OCORRENCIA.dsNaturezaDespesa, OCORRENCIA.dsDetalhadaNaturezaDespesa, DS.cdDespesa AS cdDespesaPrincipal, "
        glbSQL = glbSQL & " OCORRENCIA.idTipo AS TipoNatureza, "
        glbSQL = glbSQL & " COALESCE(idCodigoAplicacao,0) AS cdAplicacao, "
        glbSQL = glbSQL & " COALESCE(PPACA.cdAplicacao,0) AS cdAplicacaoTC, "
        glbSQL = glbSQL & " COALESCE(PPACA.nmAplicacao,' ') AS nmAplicacao, "
        glbSQL = glbSQL & " RIGHT('00' + CONVERT(VARCHAR, DS.cdOrgao), 2) + '.' + "
        glbSQL = glbSQL & " REPLICATE('0', " & bytMascaraUnidade & " - LEN(DS.cdUnidade)) + RTrim(DS.cdUnidade) +  "
        If bytMascaraDepartamento > 0 Then
            glbSQL = glbSQL & " '.' + REPLICATE('0', " & bytMascaraDepartamento & " - LEN(DS.cdDepartamento)) + RTrim(DS.cdDepartamento) + "
        End If
        glbSQL = glbSQL & " ' ' + RIGHT('00' + CONVERT(VARCHAR, DS.cdFuncao), 2) + '.' + "

        If glbPortaria42 = 1 Then
            glbSQL = glbSQL & " RIGHT('000' + CONVERT(VARCHAR, DS.cdPrograma), 2) + ' ' + "
            glbSQL = glbSQL & " RIGHT('0000' + CONVERT(VARCHAR, DS.cdSubPrograma), 3) + ' ' + "
        Else
            glbSQL = glbSQL & " RIGHT('000' + CONVERT(VARCHAR, DS.cdPrograma), 3) + ' ' + "
            glbSQL = glbSQL & "  RIGHT('0000' + CONVERT(VARCHAR, DS.cdSubPrograma), 4) + ' ' + "
        End If

        glbSQL = glbSQL & " CONVERT(VARCHAR, DS.cdDestino) + '.' + "
        glbSQL = glbSQL & " RIGHT('000' + CONVERT(VARCHAR, DS.cdProjetoAtividade), 3) "

        If supExisteSQL("SELECT TOP 1 1 FROM ProjetoAtividade WHERE cdSubprojetoSubatividade > 0", 512, glbDatabaseMvtoODBC) = True Then
            glbSQL = glbSQL & " + '.' + RIGHT('000' + CONVERT(VARCHAR, DS.cdSubprojetoSubatividade), 3) "
        End If

        glbSQL = glbSQL & " AS cdProgramaTrabalho, "

        glbSQL = glbSQL & " DS.idNaturezaDespesa, "
        ' The group is taken as the third character of the nature code here, while primary rows
        ' use cdCategoriaNivel2.
        glbSQL = glbSQL & " SUBSTRING(cdNaturezaDespesa,3,1) AS cdGrupoDespesa "

        If funExisteCampoIdConsorcioPublico("DespesaSecundaria") Then
            glbSQL = glbSQL & ", DS.idConsorcioPublico "
        End If

        'CONFERE SE A BASE DESPESA TEM ID_COMPLEMENTO_FONTE E CD_COMPLEMENTO_FONTE
        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.Movimento) = True Then
            glbSQL = glbSQL & ", COALESCE(DS.ID_COMPLEMENTO_FONTE,0) AS ID_COMPLEMENTO_FONTE "
            glbSQL = glbSQL & ", COALESCE(CMP.CD_COMPLEMENTO,0) AS CD_COMPLEMENTO "
        End If

        glbSQL = glbSQL & " FROM DespesaSecundaria DS "
        ' The INNER JOIN to the parent leaves out of the view any secondary expense whose parent
        ' Despesa row is missing.
        glbSQL = glbSQL & " INNER JOIN Despesa D ON (DS.cdUnidadeGestora = D.cdUnidadeGestora AND DS.cdDespesa = D.cdDespesa) "
        glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa ND"
        glbSQL = glbSQL & " ON (DS.idNaturezaDespesa = ND.idNaturezaDespesa) "
        glbSQL = glbSQL & " INNER JOIN (SELECT NDO.* FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaOcorrencia NDO"
        glbSQL = glbSQL & " WHERE Year(NDO.dtAlteracao) <= " & Year(glbDtMovimento)
        If parTodaSituacao = False Then
            glbSQL = glbSQL & " AND idSituacao = 0 "
        End If

        glbSQL = glbSQL & " AND dtAlteracao = (SELECT Max(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaOcorrencia DO"
        glbSQL = glbSQL & " WHERE DO.idNaturezaDespesa = NDO.idNaturezaDespesa AND Year(DO.dtAlteracao) <= " & Year(glbDtMovimento) & ")"
        glbSQL = glbSQL & " ) OCORRENCIA "

        glbSQL = glbSQL & " ON ND.idNaturezaDespesa = OCORRENCIA.idNaturezaDespesa"
        glbSQL = glbSQL & " INNER JOIN (SELECT NDV.idNaturezaDespesaVigencia, MAX(NDV.dtReferencia) dtVigencia"
        glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaVigencia NDV"
        glbSQL = glbSQL & " WHERE Year(NDV.dtReferencia) <= " & Year(glbDtMovimento)
        glbSQL = glbSQL & " GROUP BY NDV.idNaturezaDespesaVigencia) VIGENCIA"
        glbSQL = glbSQL & " ON ND.idNaturezaDespesaVigencia = VIGENCIA.idNaturezaDespesaVigencia"
        glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao PPACA "
        glbSQL = glbSQL & " ON DS.cdAplicacao = PPACA.idCodigoAplicacao "

        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.Movimento) = True Then
            ' This uses the same probe on DESPESA as the primary half, so both halves add the CMP
            ' join and its columns together.
            glbSQL = glbSQL & String.Format(" LEFT JOIN {0}PPA.dbo.COMPLEMENTO_FONTE CMP ON (CMP.ID = DS.ID_COMPLEMENTO_FONTE)", glbPrefixoPPA)
        End If

        ' If this CREATE fails, the old view has already been dropped, so no view of that name
        ' remains after False is returned.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpRecordSetPadrao, glbPlataforma) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Builds DATAVIEW_DESPESA from primary expenses only. It always keeps active occurrences
    ''' (idSituacao = 0), and it adds the source description and a group code computed in the PPA
    ''' database.
    ''' </summary>
    Private Function fun_DATAVIEW_Despesa() As Boolean

        glbSQL = "DROP VIEW DATAVIEW_DESPESA"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpRecordSetPadrao, glbPlataforma) Then
            'CASO A VIEW NAO EXISTA, CONTINUA A PROCESSAR
        End If

        glbSQL = "CREATE VIEW DATAVIEW_DESPESA AS"
        glbSQL = glbSQL & " SELECT cdUnidadeGestora, cdDespesa, cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubprograma, cdDestino, "
        glbSQL = glbSQL & " cdProjetoAtividade,cdSubProjetoSubAtividade, Despesa.cdFonteRecurso, idPrecatorio, idTipoDotacao, Despesa.idTipoVinculo, "
        glbSQL = glbSQL & " idTipoDotacaoTCE, idEsfera, idIncorporacaoPatrimonial, cdNaturezaDespesa, dsNaturezaDespesa, dsDetalhadaNaturezaDespesa, "
        glbSQL = glbSQL & " dsFonteRecurso, "
        ' The group code comes from funRetornaNivelidNatDespesa with level 2 in the PPA database,
        ' rather than from a column of Despesa.
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivelidNatDespesa(Despesa.idNaturezaDespesa,2) AS cdGrupoDespesa, "
        glbSQL = glbSQL & " COALESCE(idCodigoAplicacao,0) AS cdAplicacao, "
        glbSQL = glbSQL & " COALESCE(PPACA.cdAplicacao,0) AS cdAplicacaoTC, "
        glbSQL = glbSQL & " COALESCE(PPACA.nmAplicacao,' ') AS nmAplicacao, Despesa.idNaturezaDespesa "


        'CONFERE SE A BASE DESPESA TEM ID_COMPLEMENTO_FONTE E CD_COMPLEMENTO_FONTE
        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.Movimento) = True Then
            glbSQL = glbSQL & " ,COALESCE(Despesa.ID_COMPLEMENTO_FONTE,0) AS ID_COMPLEMENTO_FONTE "
            glbSQL = glbSQL & " ,COALESCE(CMP.CD_COMPLEMENTO,0) AS CD_COMPLEMENTO "
        End If

        glbSQL = glbSQL & " FROM Despesa INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa ND"
        glbSQL = glbSQL & " ON Despesa.idNaturezaDespesa = ND.idNaturezaDespesa "
        glbSQL = glbSQL & " INNER JOIN (SELECT NDO.* FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaOcorrencia NDO"
        glbSQL = glbSQL & " WHERE Year(NDO.dtAlteracao) <= " & Year(glbDtMovimento)
        ' Unlike the public function, the situation filter is fixed here, so there is no variant
        ' that keeps inactive occurrences.
        glbSQL = glbSQL & " AND idSituacao = 0 AND dtAlteracao = (SELECT Max(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaOcorrencia DO"
        glbSQL = glbSQL & " WHERE DO.idNaturezaDespesa = NDO.idNaturezaDespesa AND Year(DO.dtAlteracao) <= " & Year(glbDtMovimento) & ")"
        glbSQL = glbSQL & " ) OCORRENCIA "

        glbSQL = glbSQL & " ON ND.idNaturezaDespesa = OCORRENCIA.idNaturezaDespesa"
        glbSQL = glbSQL & " INNER JOIN (SELECT NDV.idNaturezaDespesaVigencia, MAX(NDV.dtReferencia) dtVigencia"
        glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaVigencia NDV"
        glbSQL = glbSQL & " WHERE Year(NDV.dtReferencia) <= " & Year(glbDtMovimento)
        glbSQL = glbSQL & " GROUP BY NDV.idNaturezaDespesaVigencia) VIGENCIA"
        glbSQL = glbSQL & " ON ND.idNaturezaDespesaVigencia = VIGENCIA.idNaturezaDespesaVigencia"

        ' The LEFT JOIN keeps expenses whose source has no match in QueryFonteRecurso, and leaves
        ' dsFonteRecurso NULL for those rows.
        glbSQL = glbSQL & " LEFT JOIN QueryFonteRecurso "
        glbSQL = glbSQL & " ON Despesa.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso "

        glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao PPACA "
        glbSQL = glbSQL & " ON Despesa.cdAplicacao = PPACA.idCodigoAplicacao "

        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.Movimento) = True Then
            glbSQL = glbSQL & String.Format(" LEFT JOIN {0}PPA.dbo.COMPLEMENTO_FONTE CMP ON (CMP.ID = Despesa.ID_COMPLEMENTO_FONTE)", glbPrefixoPPA)
        End If

        ' The negated result is compared with 0, so a successful CREATE gives Not True = 0, and
        ' the function returns True. A failure falls through to False.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpRecordSetPadrao, glbPlataforma)) = 0 Then
            Return True
        End If

        Return False

    End Function

End Module
