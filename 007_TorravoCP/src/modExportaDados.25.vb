' Builds and removes the De/Para mapping rows that carry chart-of-accounts settings into an
' exercise year. It also runs consistency checks that append messages to an error table, and
' imports the Fonte Recurso mapping from a zipped export. The replication functions first check
' the destination account's latest occurrence up to glbExercicio, then write the mapping row for
' the target year through a RecordSetFinanceira. Queries are built in the shared glbSQL string and
' run by supCreateRecordset against the PA database globals; funRemoveDeParaContaContabil reads
' its result through the shared glbSnapShot. The check routines load rows with
' clsContainer.LoadFromSQL and report each hit through subAlimentaTabelaErro into the caller's
' ByRef message array.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.RF.Dominio

Partial Public Module modExportaDados

    ''' <summary>
    ''' Adds a PPADeParaManutencaoTCE row that maps the origin account to the destination account
    ''' for the target year, with ehExecutarTransferencia set to 'S', unless a row for that origin
    ''' and year already exists. The result is False only when the Catch runs, so a skipped account
    ''' or an existing row still yields True.
    ''' </summary>
    Public Function funReplicaDeParaManutencaoTCE(ByVal parContaContabilOrigem As Integer, _
                                       Optional ByVal parDataVigencia As String = "", _
                                       Optional ByVal parContaContabilDestino As Integer = Nothing, _
                                       Optional ByVal parContainerAlteracoes As SULibrary.clsContainer = Nothing, _
                                       Optional ByVal parSalvaContainer As Boolean = False, _
                                       Optional ByVal parDtExercicio As String = "") As Boolean

        Const C_Tabela = "PPADeParaManutencaoTCE "
        Dim rs As VBLibrary.DAORecordset
        Dim objRegras As New RecordSetFinanceira
        Dim varSQL As String = ""

        Try
            funReplicaDeParaManutencaoTCE = True

            Dim auxExercicio As Short

            ' With no explicit year the mapping targets the exercise before glbExercicio, so
            ' glbExercicio N gives N - 1. A non-numeric string, or one outside the Short range,
            ' makes CShort throw, and the Catch then returns False.
            If parDtExercicio = "" Then
                auxExercicio = glbExercicio - 1
            Else
                auxExercicio = CShort(parDtExercicio)
            End If

            'verifica se a conta contábil origem está desativado caso esteja não existe a necessiade da sua exportação pois ela no exercício seguinte não é utiliizada
            glbSQL = ""
            ' Picks the occurrence with the latest dtAlteracao whose year does not exceed
            ' glbExercicio, so changes from later years are ignored when judging the situation.
            ' The account filtered here is parContaContabilDestino.
            glbSQL = glbSQL & " SELECT B.idSituacao FROM PPAPlanoConta A "
            glbSQL = glbSQL & "  INNER JOIN PPAPlanoContaOcorrencia B ON A.cdContaContabil = B.cdContaContabil "
            glbSQL = glbSQL & "    WHERE B.dtAlteracao = (SELECT MAX(C.dtAlteracao) FROM PPAPlanoContaOcorrencia C  "
            glbSQL = glbSQL & "                            WHERE C.cdContaContabil = A.cdContaContabil "
            glbSQL = glbSQL & "                              AND YEAR(C.dtAlteracao) <= " & glbExercicio & ") "
            glbSQL = glbSQL & "      AND A.cdContaContabil = " & parContaContabilDestino


            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.odbcRecordset, glbPlataforma, rs) Then Exit Function

            ' A deactivated destination, or one with no occurrence row at all, ends the function
            ' without writing anything and leaves the result True.
            If Not rs.EOF Then
                If rs.Fields("idSituacao").Value = enumSituacaoRegistro.enuSituacaoRegistro_Desativado Then
                    GoTo Finalizar
                End If
            Else
                objRegras = Nothing
                rs.Close()
                GoTo Finalizar
            End If

            ' TOP 1 is enough because only whether a mapping exists for this origin and year
            ' matters.
            glbSQL = "SELECT TOP 1 * FROM " & C_Tabela
            glbSQL = glbSQL & " where cdContaDe = " & parContaContabilOrigem
            glbSQL = glbSQL & "   AND dtExercicio = " & auxExercicio

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.odbcRecordset, glbPlataforma, rs) Then Exit Function

            ' The INSERT runs only when no mapping exists. An existing mapping for this origin and
            ' year is left untouched, even if it points to a different destination, so repeated
            ' calls do not add a second row.
            If rs.EOF Then
                varSQL = " INSERT INTO " & C_Tabela & _
                         " (cdContaDe, cdContaPara, dtExercicio, ehExecutarTransferencia) " & _
                         " Values (" & parContaContabilOrigem & " , " & parContaContabilDestino & " ,  " & auxExercicio & " , 'S' )"

                If varSQL <> "" Then
                    objRegras.setSQL(varSQL, enuBancoFinanceira.PPA)
                    objRegras.Exec()
                    varSQL = ""
                End If
                rs.Close()
            End If

' The label sits inside the Try so the GoTo jumps above can reach it; falling through here keeps
' the result True.
Finalizar:
        Catch ex As Exception
            ' Any exception lands here, including a CShort conversion error or a database error
            ' raised by Exec.
            objRegras = Nothing
            funReplicaDeParaManutencaoTCE = False
        End Try

    End Function


    ''' <summary>
    ''' Records in PPADeParaContaContabilNivel that the origin account's level maps to the
    ''' destination account's level for the target year and parIdTipoDePara. It inserts a new row or
    ''' rewrites the existing one. Example: origin on level A and destination on level B, with the
    ''' default type 1, yield the row (A, B, year, 1). As in the TCE replication, only the Catch
    ''' returns False.
    ''' </summary>
    Public Function funReplicaDeParaContaContabilNivel(ByVal parContaContabilOrigem As Integer,
                                       Optional ByVal parDataVigencia As String = "", Optional ByVal parContaContabilDestino As Integer = Nothing, Optional ByVal parContainerAlteracoes As SULibrary.clsContainer = Nothing,
                                       Optional ByVal parSalvaContainer As Boolean = False, Optional ByVal parDtExercicio As String = "",
                                       Optional ByVal parIdTipoDePara As Short = 1) As Boolean

        Const C_Tabela = "PPADeParaContaContabilNivel"
        Dim rs, rsAux As VBLibrary.DAORecordset
        Dim objRegras As New RecordSetFinanceira
        Dim varSQL As String = ""
        Dim varNivelContabilDe As String = ""
        Dim varNivelContabilPara As String = ""
        Dim auxExercicio As Short


        Try
            funReplicaDeParaContaContabilNivel = True


            ' Same year rule as the TCE replication: a blank year means glbExercicio - 1.
            If parDtExercicio = "" Then
                auxExercicio = glbExercicio - 1
            Else
                auxExercicio = CShort(parDtExercicio)
            End If

            'verifica se a conta contábil origem está desativado caso esteja não existe a necessiade da sua exportação pois ela no exercício seguinte não é utiliizada
            glbSQL = ""
            ' Besides the situation check, this query supplies the destination's cdNivelContabil,
            ' which becomes idNivelPara.
            glbSQL = glbSQL & " SELECT B.idSituacao, A.cdNivelContabil FROM PPAPlanoConta A "
            glbSQL = glbSQL & "  INNER JOIN PPAPlanoContaOcorrencia B ON A.cdContaContabil = B.cdContaContabil "
            glbSQL = glbSQL & "    WHERE B.dtAlteracao = (SELECT MAX(C.dtAlteracao) FROM PPAPlanoContaOcorrencia C  "
            glbSQL = glbSQL & "                          WHERE C.cdContaContabil = A.cdContaContabil "
            glbSQL = glbSQL & "                    AND YEAR(C.dtAlteracao) <= " & glbExercicio & ") "
            glbSQL = glbSQL & "      AND A.cdContaContabil = " & parContaContabilDestino

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.odbcRecordset, glbPlataforma, rs) Then Exit Function

            If Not rs.EOF Then
                If rs.Fields("idSituacao").Value = enumSituacaoRegistro.enuSituacaoRegistro_Desativado Then GoTo Finalizar
                varNivelContabilPara = rs.Fields("cdNivelContabil").Value
            Else
                objRegras = Nothing
                rs.Close()
                GoTo Finalizar
            End If

            glbSQL = ""
            ' The origin's level is read straight from PPAPlanoConta, with no occurrence or
            ' situation filter. If no row comes back, nothing is written.
            glbSQL = glbSQL & " SELECT A.cdNivelContabil FROM PPAPlanoConta A "
            glbSQL = glbSQL & "  WHERE A.cdContaContabil = " & parContaContabilOrigem

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.odbcRecordset, glbPlataforma, rs) Then Exit Function

            If Not rs.EOF Then
                varNivelContabilDe = rs.Fields("cdNivelContabil").Value
            Else
                objRegras = Nothing
                rs.Close()
                GoTo Finalizar
            End If


            'Essa trexo verifica se existe de para e como a exportação preparar for executada implica em duas execuções então deve especificar 
            'alguma configuração para que no terceiro Preparar (processo anula dados) não fique duplicação de para da execução de cancelado para atualizado

            glbSQL = ""
            ' The lookup matches on idNivelDe, the year and idTipo together, so the insert or
            ' update choice depends on the type as well as the level.
            glbSQL = glbSQL & " SELECT TOP 1 * FROM PPADeParaContaContabilNivel "
            glbSQL = glbSQL & "   WHERE idNivelDe = '" & varNivelContabilDe & "' AND dtExercicio = " & auxExercicio
            glbSQL = glbSQL & "     AND idTipo = " & parIdTipoDePara

            ' Unlike the earlier queries, a failure here jumps to Finalizar, so the result stays
            ' True.
            If Not supCreateRecordset(glbSQL, 512, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.odbcRecordset, glbPlataforma, rsAux) Then GoTo Finalizar

            If rsAux.EOF Then
                varSQL = "  INSERT INTO PPADeParaContaContabilNivel " & _
                         " (idNivelDe, idNivelPara, dtExercicio, idTipo) " & _
                         " values( '" & varNivelContabilDe & "' , '" & varNivelContabilPara & "' , " & auxExercicio & " , " & parIdTipoDePara & " )"
            Else
                ' Rewrites idNivelPara of the row found for this origin level and year. Running
                ' again with a different destination therefore replaces the pair instead of adding
                ' another one.
                varSQL = "  UPDATE PPADeParaContaContabilNivel " & _
                        "     SET idNivelDe = '" & varNivelContabilDe & "'" & _
                        "     , idNivelPara = '" & varNivelContabilPara & "'" & _
                        "     , dtExercicio = " & auxExercicio & _
                        "     , idTipo = " & parIdTipoDePara & _
                        "  WHERE idNivelDe = '" & varNivelContabilDe & "' AND dtExercicio = " & auxExercicio

            End If
            rs.Close()

            If varSQL <> "" Then
                objRegras.setSQL(varSQL, enuBancoFinanceira.PPA)
                objRegras.Exec()
                varSQL = ""
            End If


Finalizar:
        Catch ex As Exception
            objRegras = Nothing
            funReplicaDeParaContaContabilNivel = False
        End Try

    End Function


    ''' <summary>
    ''' Removes mappings tied to a chart level that was deleted in the other version. It deletes the
    ''' level's rows in PPADeParaContaContabilNivel for glbExercicio, then the account mapping in
    ''' PPADeParaContaContabil. Unlike the replication functions it uses glbExercicio itself, not
    ''' the previous year. Quotes in parNivel are doubled before the value is embedded, and any
    ''' failed statement exits with the default result False.
    ''' </summary>
    Public Function funRemoveDeParaContaContabil(ByVal parNivel As String) As Boolean

        'excluir tudo que tem desse plano de contas apagado na outra versao
        glbSQL = "DELETE FROM PPADeParaContaContabilNivel WHERE idNivelDe = '" & Replace(parNivel, "'", "''") & "' AND dtExercicio = " & glbExercicio
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.odbcExecute, glbPlataforma) Then Exit Function


        glbSQL = "SELECT cdContaContabil FROM PPAPlanoConta WHERE cdNivelContabil = '" & Replace(parNivel, "'", "''") & "'"
        ' This call passes no recordset argument, and the code reads the rows from the shared
        ' glbSnapShot. Another query run between this call and those reads would change what is
        ' read.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.odbcRecordset, glbPlataforma) Then Exit Function
        If glbSnapShot.EOF Then
            funRemoveDeParaContaContabil = True ' Se nao houveram contas associadas a nivel apagado a mesma nao é exportada
        Else
            ' The delete takes cdContaContabil from the row glbSnapShot is positioned on after the
            ' query.
            glbSQL = "DELETE FROM PPADeParaContaContabil WHERE cdContaDe = " & glbSnapShot.Fields("cdContaContabil").Value & " AND dtExercicio = " & glbExercicio
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.odbcExecute, glbPlataforma) Then Exit Function
            funRemoveDeParaContaContabil = True
        End If


    End Function

    ''' <summary>
    ''' Appends one row to parContainerDados describing a chart-of-accounts change. The container
    ''' must already define the five fields set here, and Insert must come first so the assignments
    ''' land on the new row. Any exception, such as an unknown field name, returns False, possibly
    ''' after the blank row was already added.
    ''' </summary>
    Public Function funInsereDadoContainerAlteracaoPlanoConta(ByVal parCdContaOrigem As String, ByVal parCdContaDestino As String, ByVal parFuncionalidade As String,
                                                              ByVal paridFuncionalidade As String, ByVal parDescricao As String, ByVal parContainerDados As SULibrary.clsContainer) As Boolean
        funInsereDadoContainerAlteracaoPlanoConta = True

        Try
            parContainerDados.Insert()
            parContainerDados.FieldByName("ContaOrigem").AsString = parCdContaOrigem
            parContainerDados.FieldByName("ContaDestino").AsString = parCdContaDestino
            parContainerDados.FieldByName("Funcionalidade").AsString = parFuncionalidade
            parContainerDados.FieldByName("IDFuncionalidade").AsString = paridFuncionalidade
            parContainerDados.FieldByName("Descricao").AsString = parDescricao
        Catch ex As Exception
            funInsereDadoContainerAlteracaoPlanoConta = False
        End Try

    End Function


#Region "Criticas"

    ''' <summary>
    ''' For parOpcao "Receita" or "Despesa", reports each reference accounting entry with
    ''' CR.idSituacao 0 and inFixa 0 whose item of the matching element type points at a natureza
    ''' with view idSituacao 1, which the message calls deactivated. Any other parOpcao adds
    ''' nothing. Each message goes to subAlimentaTabelaErro with that natureza's functionality and 2
    ''' as the last argument.
    ''' </summary>
    Private Sub subGeraCriticaNaturezaDesativada_ContabilizacaoReferencia(ByVal parOpcao As String, ByRef parTabMsgErro() As typMsgErroAtualiza)

        Dim mobjRegistro As New SULibrary.clsContainer
        Dim varSQL As String = ""

        If parOpcao = "Receita" Then
            varSQL = ""
            varSQL = varSQL & "SELECT N.cdNaturezaReceita "
            varSQL = varSQL & "       ,CR.idContabilizacaoReferencia "
            varSQL = varSQL & "  FROM PPAContabilizacaoReferencia CR "
            varSQL = varSQL & "  JOIN PPAContabilizacaoReferenciaItens CRI "
            varSQL = varSQL & "    ON CRI.idContabilizacaoReferencia = CR.idContabilizacaoReferencia "
            varSQL = varSQL & "   AND CRI.dtVigencia = CR.dtVigencia "
            varSQL = varSQL & "   AND CRI.idElementoComum = " & enuContabilizacao_Referencia_Elemento_Comum.NaturezaReceita
            ' The natureza view is read from the database named by glbPrefixoSql, "CPE" and
            ' glbExercicio, while the query itself runs on glbDataBasePAODBC. For example, prefix
            ' X and exercise N address database XCPEN.
            varSQL = varSQL & "  JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO N "
            varSQL = varSQL & "    ON N.idNaturezaReceita = CRI.dsValor "
            varSQL = varSQL & "   AND N.idSituacao = 1 "
            varSQL = varSQL & " WHERE CR.idSituacao = 0 "
            varSQL = varSQL & "   AND CR.inFixa = 0 "
            ' Only a natureza change dated on or before the entry's vigência is counted; a change
            ' after the entry took effect is not reported.
            varSQL = varSQL & "   AND CR.dtVigencia >= N.dtAlteracao "
            mobjRegistro.LoadFromSQL(varSQL, glbDataBasePAODBC, 0, False)

            While Not mobjRegistro.EOF
                subAlimentaTabelaErro("A Natureza da Receita " & mobjRegistro.FieldByName("cdNaturezaReceita").AsString & " está Desativada e possui vínculo com a Contabilização por Referência " & mobjRegistro.FieldByName("idContabilizacaoReferencia").AsInteger & ".", enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 2)
                mobjRegistro.MoveNext()
            End While
        ElseIf parOpcao = "Despesa" Then
            varSQL = ""
            varSQL = varSQL & "SELECT N.cdNaturezaDespesa "
            varSQL = varSQL & "       ,CR.idContabilizacaoReferencia "
            varSQL = varSQL & "  FROM PPAContabilizacaoReferencia CR "
            varSQL = varSQL & "  JOIN PPAContabilizacaoReferenciaItens CRI "
            varSQL = varSQL & "    ON CRI.idContabilizacaoReferencia = CR.idContabilizacaoReferencia "
            varSQL = varSQL & "   AND CRI.dtVigencia = CR.dtVigencia "
            varSQL = varSQL & "   AND CRI.idElementoComum = " & enuContabilizacao_Referencia_Elemento_Comum.NaturezaDespesa
            varSQL = varSQL & "  JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO N "
            varSQL = varSQL & "    ON N.idNaturezaDespesa = CRI.dsValor "
            varSQL = varSQL & "   AND N.idSituacao = 1 "
            varSQL = varSQL & " WHERE CR.idSituacao = 0 "
            varSQL = varSQL & "   AND CR.inFixa = 0 "
            varSQL = varSQL & "   AND CR.dtVigencia >= N.dtAlteracao "
            mobjRegistro.LoadFromSQL(varSQL, glbDataBasePAODBC, 0, False)

            While Not mobjRegistro.EOF
                subAlimentaTabelaErro("A Natureza da Despesa " & mobjRegistro.FieldByName("cdNaturezaDespesa").AsString & " está Desativada e possui vínculo com a Contabilização por Referência " & mobjRegistro.FieldByName("idContabilizacaoReferencia").AsInteger & ".", enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, 2)
                mobjRegistro.MoveNext()
            End While
        End If

    End Sub

    ''' <summary>
    ''' Scans every non-fixed rule in Regra and expands its XML with clsMotorRegras into Campo/Valor
    ''' rows. It then checks whether the value of the cdNaturezaReceita or cdNaturezaDespesa field
    ''' names a natureza that has idSituacao 1 in the movement database. Each match adds a message
    ''' naming the rule. The rule list comes from glbDataBasePAODBC, while the natureza lookup uses
    ''' glbDatabaseMvtoODBC.
    ''' </summary>
    Public Sub subGeraCriticaNaturezaDesativada_Regra(ByVal parOpcao As String, ByRef parTabMsgErro() As typMsgErroAtualiza)

        Dim varSQL As String = ""
        Dim mobjMotorRegras As New SULibrary.clsMotorRegras
        Dim mobjRegras As New SULibrary.clsContainer
        Dim mobjCamposNatureza As New SULibrary.clsContainer
        Dim mobjRegraDesativada As New SULibrary.clsContainer
        Dim mobjRegraDesativadaSituacao As New SULibrary.clsContainer
        Dim varItensNatureza As String = ""

        Dim varItensNaturezaDesp As String = ""

        varSQL += " SELECT R.cdRegra, R.nmRegra, R.nmServico, R.nmComando, R.dsXML "
        varSQL += "   FROM Regra R "
        varSQL += "  WHERE R.inFixa = 0 "
        mobjRegraDesativada.LoadFromSQL(varSQL, glbDataBasePAODBC, 0, False)

        mobjMotorRegras.BancoDados = glbDataBasePAODBC
        While Not mobjRegraDesativada.EOF
            ' Reset for each rule so that a rule lacking the field does not reuse the previous
            ' rule's code.
            varItensNatureza = ""
            varItensNaturezaDesp = ""

            ' Both containers are emptied before each conversion so that rows left from the
            ' previous rule's XML cannot be located for this one.
            mobjRegras.DeleteAll()
            mobjCamposNatureza.DeleteAll()

            'Cria container a partir do XML da Regra:
            If Not mobjMotorRegras.ConverteXmlRegraParaContainer(mobjRegraDesativada.FieldByName("dsXML").AsString, True, mobjRegras, mobjCamposNatureza) Then
                ' A rule whose XML cannot be converted stops the whole scan after the message box.
                ' Rules after it are not checked, and messages already added stay in
                ' parTabMsgErro.
                supSMsgBox("Não foi possível abrir as informações da Regra de Contabilização: " & Err.Description, vbCritical + vbOKOnly)
                Exit Sub
            End If

            ' Puts the cursor on the first converted row before Locate searches for the Campo
            ' entry.
            mobjRegras.MoveFirst()
            If parOpcao = "Receita" Then
                If mobjRegras.Locate("Campo", "cdNaturezaReceita") Then
                    ' The whole Valor string is compared as one code, with its quotes doubled in
                    ' the query below.
                    varItensNatureza = mobjRegras.FieldByName("Valor").AsString
                End If

                If varItensNatureza <> "" Then
                    varSQL = ""
                    varSQL += " SELECT cdNaturezaReceita "
                    varSQL += "   FROM DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO "
                    varSQL += "  WHERE idSituacao = 1 "
                    varSQL = varSQL & "    AND cdNaturezaReceita = '" & Replace(varItensNatureza, "'", "''") & "'"
                    mobjRegraDesativadaSituacao.LoadFromSQL(varSQL, glbDatabaseMvtoODBC, 0, False)
                    If Not mobjRegraDesativadaSituacao.EOF Then
                        subAlimentaTabelaErro("A Natureza da Receita " & mobjRegraDesativadaSituacao.FieldByName("cdNaturezaReceita").AsString & " está Desativada e possui vínculo com a Regra de Contabilização '" & mobjRegraDesativada.FieldByName("nmRegra").AsString & "'.", enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 2)
                    End If
                End If
            ElseIf parOpcao = "Despesa" Then
                If mobjRegras.Locate("Campo", "cdNaturezaDespesa") Then
                    varItensNaturezaDesp = mobjRegras.FieldByName("Valor").AsString
                End If

                If varItensNaturezaDesp <> "" Then
                    varSQL = ""
                    varSQL += " SELECT cdNaturezaDespesa "
                    varSQL += "   FROM DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO "
                    varSQL += "  WHERE idSituacao = 1 "
                    varSQL = varSQL & "    AND cdNaturezaDespesa = '" & Replace(varItensNaturezaDesp, "'", "''") & "'"
                    mobjRegraDesativadaSituacao.LoadFromSQL(varSQL, glbDatabaseMvtoODBC, 0, False)
                    If Not mobjRegraDesativadaSituacao.EOF Then
                        subAlimentaTabelaErro("A Natureza da Despesa " & mobjRegraDesativadaSituacao.FieldByName("cdNaturezaDespesa").AsString & " está Desativada e possui vínculo com a Regra de Contabilização '" & mobjRegraDesativada.FieldByName("nmRegra").AsString & "'.", enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, 2)
                    End If
                End If
            End If
            mobjRegraDesativada.MoveNext()
        End While

        mobjRegraDesativadaSituacao = Nothing
        mobjMotorRegras = Nothing
        mobjRegras = Nothing
        mobjCamposNatureza = Nothing
        mobjRegraDesativada = Nothing

    End Sub

    ''' <summary>
    ''' Adds one message for each receita in the movement database whose natureza is of the
    ''' synthetic type, under the Natureza Receita functionality.
    ''' </summary>
    Private Sub subGeraCriticaReceita_NaturezaReceitaSintetica(ByRef parTabMsgErro() As typMsgErroAtualiza)

        Dim mobjRegistro As New SULibrary.clsContainer
        Dim varSQL As String = ""

        varSQL = varSQL & "SELECT R.cdReceita "
        varSQL = varSQL & "       ,NR.cdNaturezaReceita "
        varSQL = varSQL & "  FROM DATAVIEW_RECEITA R "
        varSQL = varSQL & "  JOIN DATAVIEW_NATUREZA_RECEITA NR "
        varSQL = varSQL & "    ON NR.idNaturezaReceita = R.idNaturezaReceita "
        varSQL = varSQL & "   AND NR.idTipo = " & enumTipoNaturezaReceita.Sintetico
        mobjRegistro.LoadFromSQL(varSQL, glbDatabaseMvtoODBC, 0, False)

        While Not mobjRegistro.EOF
            subAlimentaTabelaErro("A Receita " & mobjRegistro.FieldByName("cdReceita").AsString & " está vinculada em Natureza de Receita Sintética (" & mobjRegistro.FieldByName("cdNaturezaReceita").AsString & ").", enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 2)
            mobjRegistro.MoveNext()
        End While

    End Sub

#End Region

    ''' <summary>
    ''' Restores the De/Para Fonte Recurso table from an export. It extracts &lt;nmTabela&gt;.expdad
    ''' from the zip into the glfArquivoOrigem folder, loads it as XML, runs the table's dsDelete
    ''' statement, writes the rows back through clsContainerDB and logs the inclusion. Table name,
    ''' database id and delete statement come from the current row of glfListaTabelas, so the caller
    ''' must position that container first. If the XML does not load, nothing is changed and the
    ''' result is True; a failed delete, Executar or log returns False.
    ''' </summary>
    Public Function funImportaRelacionamentoFonteRecurso(ByVal glfArquivoZip As SULibrary.clsZIP, glfListaTabelas As SULibrary.clsContainer, ByVal glfArquivoOrigem As String, Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

        Dim mobjContainerDB As New clsContainerDB

        mobjContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, glbParametroOLEConexaoRecordset)

        'Desc-compacta o XML de dados:
        glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

        'Abre o XML de dados:

        If mobjContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

            If parAtualizaInformacoes IsNot Nothing Then
                ' The maximum is 1 because the whole table counts as one step, matched by the
                ' single increment below.
                parAtualizaInformacoes.subSetMaxProgressBarParcial(1, "Atualizando De/Para Fonte Recursos")
            End If

            'Apaga os dados da tabela de origem:
            If Not supExecutaSQL(glfListaTabelas.FieldByName("dsDelete").AsString, 0, glbDataBasePAODBC) Then Exit Function

            'Executa o processo de inserção:
            mobjContainerDB.Servico = enumContainerDBServico.enuUpdateInsert

            ' Rows are keyed on the source code, destination code and year columns together.
            ' Executar runs after the table's delete statement, so the imported rows are written
            ' after the existing ones were removed.
            mobjContainerDB.CamposChave = "cdfonterecursoDE,cdfonterecursoPARA,dtAnoExercicio"

            If Not mobjContainerDB.Executar Then Exit Function

            glbFuncao = "Atualização de Informações"
            glbServico = "Inclusão de De/Para Fonte Recursos"
            ' glbFuncao and glbServico are shared globals set just before funIncluiLog reads them.
            ' A log failure returns False even though the data has already been written.
            If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Function

            'Atualiza a quantidade de registros processados na tabela, para o usuário:
            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subIncrementaProgressBarParcial()
            Else
                sugProcessaEventos()
            End If

        End If

        Return True

    End Function

End Module
