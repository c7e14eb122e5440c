' Applies schema and configuration changes from AtualizarBaseEmpresa in a fixed order. Most steps
' touch the company database, and AjustarConfiguracoesFormularios touches glbDataBaseCPODBC.
' Column additions run only when AuditaBaseDados returns 0, the eSocial step only when
' funHabilitaeSocial returns nonzero, and the procedure rebuild only when FichaFinanceira already
' has MemoriaCalculo. That column is added by CalculationMemoUpgrade, not here. Steps share the
' global glbSQL and glbSnapShot, so each query must be read before glbSQL is reassigned.
Imports SULibrary

Public Class PayrollSchemaUpgrade
    Inherits clsVersaoBase

    Public Sub New()

    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    ''' <summary>
    ''' No step checks whether an earlier one succeeded. CriaCampoMemoriaDeCalculo targets
    ''' FICHAFINANCEIRASISTEMA, not the table the procedure step checks.
    ''' </summary>
    Public Overrides Sub AtualizarBaseEmpresa()
        VI_374554_CPF_Campo_Obrigatorio_Registro_Contrato()
        VI_381427_Ajustar_Tabela_MovimentoFixo_Historico_Campo_DsObservacoes()
        CriaCampoMemoriaDeCalculo()
        CriarProcedureSpInsereFichaFinanceira()
        AjustarConfiguracoesFormularios()
        CriaCampoPagamentoRestituicaoIndevida()
    End Sub

    Private Sub VI_374554_CPF_Campo_Obrigatorio_Registro_Contrato()
        'Verifica se o módulo do eSocial está liberado para o sistema
        If funHabilitaeSocial("Empregado", False) <> 0 Then

            ' No WHERE clause, so every row gets -1. The second update runs only when this one
            ' returns True.
            If supExecutaSQL("UPDATE INSTALACAOCAMPOSCADASTROPESSOA Set inPermiteInformacoesParciaisPessoa = -1",
                             PARAMETRO_SEM_CONVERSAO,
                             glbDatabaseEmpresaODBC) Then

                ' Touches only the single NrCpf row with cdGuia 2 and cdCampoID 100.
                supExecutaSQL("UPDATE INSTALACAOCAMPOSOBRIGATORIOSPESSOA Set inCampoObrigatorioRegistroContrato = 'S'" _
                            & " Where cdGuia = 2 And cdCampoID = 100 And nmCampoTabela = 'NrCpf'",
                              PARAMETRO_SEM_CONVERSAO,
                              glbDatabaseEmpresaODBC)
            End If

        End If
    End Sub

    Private Sub VI_381427_Ajustar_Tabela_MovimentoFixo_Historico_Campo_DsObservacoes()
        ' The same length, 255, is passed to the audit and used in the ALTER below; rows inserted
        ' later without DsObservacoes receive ''.
        Dim intRet As Integer = AuditaBaseDados("GP",
                                                "MovimentoFixo_Historico",
                                                "DsObservacoes",
                                                "A", 255)
        If intRet = 0 Then
            supExecutaSQL(" ALTER TABLE MovimentoFixo_historico" _
                          & " add DsObservacoes varchar(255)" _
                          & " DEFAULT '' ",
                          PARAMETRO_SEM_CONVERSAO,
                          glbDatabaseEmpresaODBC)
        End If
    End Sub

    'Procedure
    Sub CriarProcedureSpInsereFichaFinanceira()
        ' Checks the live schema rather than AuditaBaseDados, so the procedure is built only when
        ' the MemoriaCalculo column it inserts into already exists.
        glbSQL = "SELECT COUNT(COLUMN_NAME) AS numero FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'FichaFinanceira' AND  COLUMN_NAME = 'MemoriaCalculo'"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma) Then
            ' The count is used as a Boolean: 0 skips the whole rebuild, and any nonzero count,
            ' such as 1, proceeds.
            If CInt(glbSnapShot("Numero").Value) Then
                glbSQL = "SELECT COUNT(*) AS numero FROM SYSOBJECTS WHERE CATEGORY=0 AND NAME ='sp_InsereFichaFinanceira'"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma) Then


                    ' CREATE PROCEDURE fails when the name already exists, so an existing copy is
                    ' dropped first; this lets every run replace the body.
                    If CInt(glbSnapShot("Numero").Value) > 0 Then
                        'Se a procedure já estiver criada então deletar
                        glbSQL = "Drop Procedure sp_InsereFichaFinanceira"
                        ' Executed directly on the ODBC connection rather than through
                        ' funExecutaSqlEx.
                        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
                    End If

                    ' The 21 parameters line up one to one, in order, with the 21 columns of the
                    ' INSERT below; adding a column means adding it to all three lists.
                    glbSQL = "CREATE PROCEDURE dbo.sp_InsereFichaFinanceira"
                    glbSQL = glbSQL & " @CdMatricula        INT,"
                    glbSQL = glbSQL & " @sqContrato         Smallint,"
                    glbSQL = glbSQL & " @dtCompetencia      Datetime,"
                    glbSQL = glbSQL & " @tpCalculo          Smallint,"
                    glbSQL = glbSQL & " @sqHabilitacao      Smallint,"
                    glbSQL = glbSQL & " @cdVerba            Smallint,"
                    glbSQL = glbSQL & " @inRetificacao      Varchar (1),"
                    glbSQL = glbSQL & " @InHabilitadoMovto  Varchar (1),"
                    glbSQL = glbSQL & " @dtPagamento        DateTime,"
                    glbSQL = glbSQL & " @vlComplemento      Varchar (8),"
                    glbSQL = glbSQL & " @vlBaseCalculo      Float,"
                    glbSQL = glbSQL & " @vlIntegral         Float,"
                    glbSQL = glbSQL & " @vlMensal           Float,"
                    glbSQL = glbSQL & " @vlAuxiliar         Float,"
                    glbSQL = glbSQL & " @qtIntegral         Money,"
                    glbSQL = glbSQL & " @qtMensal           Money,"
                    glbSQL = glbSQL & " @inGerado           Varchar (1),"
                    glbSQL = glbSQL & " @qtHorasIntegral    Float,"
                    glbSQL = glbSQL & " @qtHorasMensal      Float,"
                    glbSQL = glbSQL & " @vlMedia            Float,"
                    glbSQL = glbSQL & " @MemoriaCalculo     Text"
                    ' The isolation level is set inside the procedure body, so it applies to each
                    ' call before the single INSERT.
                    glbSQL = glbSQL & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
                    glbSQL = glbSQL & " INSERT INTO FichaFinanceira ("
                    glbSQL = glbSQL & " CdMatricula,"
                    glbSQL = glbSQL & " SqContrato,"
                    glbSQL = glbSQL & " dtCompetencia,"
                    glbSQL = glbSQL & " tpCalculo,"
                    glbSQL = glbSQL & " sqHabilitacao,"
                    glbSQL = glbSQL & " CdVerba,"
                    glbSQL = glbSQL & " inRetificacao,"
                    glbSQL = glbSQL & " inHabilitadoMovto,"
                    glbSQL = glbSQL & " dtPagamento,"
                    glbSQL = glbSQL & " vlComplemento,"
                    glbSQL = glbSQL & " vlBaseCalculo,"
                    glbSQL = glbSQL & " vlIntegral,"
                    glbSQL = glbSQL & " vlMensal,"
                    glbSQL = glbSQL & " vlAuxiliar,"
                    glbSQL = glbSQL & " qtIntegral,"
                    glbSQL = glbSQL & " qtMensal,"
                    glbSQL = glbSQL & " InGerado,"
                    glbSQL = glbSQL & " qtHorasIntegral,"
                    glbSQL = glbSQL & " qtHorasMensal,"
                    glbSQL = glbSQL & " vlMedia,"
                    glbSQL = glbSQL & " MemoriaCalculo"
                    glbSQL = glbSQL & " ) VALUES ("
                    glbSQL = glbSQL & " @CdMatricula,"
                    glbSQL = glbSQL & " @SqContrato,"
                    glbSQL = glbSQL & " @dtCompetencia,"
                    glbSQL = glbSQL & " @tpCalculo,"
                    glbSQL = glbSQL & " @sqHabilitacao,"
                    glbSQL = glbSQL & " @CdVerba,"
                    glbSQL = glbSQL & " @inRetificacao,"
                    glbSQL = glbSQL & " @inHabilitadoMovto,"
                    glbSQL = glbSQL & " @dtPagamento,"
                    glbSQL = glbSQL & " @VlComplemento,"
                    glbSQL = glbSQL & " @vlBaseCalculo,"
                    glbSQL = glbSQL & " @vlIntegral,"
                    glbSQL = glbSQL & " @vlMensal,"
                    glbSQL = glbSQL & " @vlAuxiliar,"
                    glbSQL = glbSQL & " @qtIntegral,"
                    glbSQL = glbSQL & " @qtMensal,"
                    glbSQL = glbSQL & " @InGerado,"
                    glbSQL = glbSQL & " @qtHorasIntegral,"
                    glbSQL = glbSQL & " @qtHorasMensal,"
                    glbSQL = glbSQL & " @vlMedia,"
                    glbSQL = glbSQL & " @MemoriaCalculo)"

                    ' Runs the whole CREATE as one statement; the drop above has already run, so a
                    ' failure here leaves no procedure.
                    glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Remaps button captions to form names in the glbDataBaseCPODBC database. Matching is on exact
    ''' caption text, including accents and the degree sign, so a caption that differs leaves its
    ''' row unchanged.
    ''' </summary>
    Sub AjustarConfiguracoesFormularios()

        funExecutaSqlEx("UPDATE BOTAO SET NM_FORMULARIO = 'frmCalculoFolha' WHERE NM_BOTAO = 'Cálculo da Folha'",
                       128, glbDataBaseCPODBC)

        funExecutaSqlEx("UPDATE BOTAO SET NM_FORMULARIO = 'frmCalculoRescisao' WHERE NM_BOTAO = 'Cálculo da Rescisão'",
                        128, glbDataBaseCPODBC)

        funExecutaSqlEx("UPDATE BOTAO SET NM_FORMULARIO = 'frmCalculoFerias' WHERE NM_BOTAO = 'Férias'",
                        128, glbDataBaseCPODBC)

        funExecutaSqlEx("UPDATE BOTAO SET NM_FORMULARIO = 'frmCalculo13' WHERE NM_BOTAO = 'Cálculo do 13° Salário'",
                        128, glbDataBaseCPODBC)

        ' This row must also match DS_TOOLTIP and is the only one updated with a ROWLOCK hint.
        funExecutaSqlEx("UPDATE BOTAO WITH(ROWLOCK) SET NM_FORMULARIO = 'frmDependentesPessoa' WHERE" _
                        & " NM_BOTAO = 'Registro de Dependente' AND DS_TOOLTIP = 'Cadastrar Dependente'",
                        128, glbDataBaseCPODBC)
    End Sub

    Private Sub CriaCampoMemoriaDeCalculo()
        ' Same check-then-add pattern as CalculationMemoUpgrade, applied to
        ' FICHAFINANCEIRASISTEMA.
        Dim intRet As Integer = AuditaBaseDados("GP", "FICHAFINANCEIRASISTEMA", "MemoriaCalculo", "", 0)

        If intRet = 0 Then
            funExecutaSqlEx("ALTER TABLE FICHAFINANCEIRASISTEMA ADD MemoriaCalculo TEXT",
                            PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Public Sub CriaCampoPagamentoRestituicaoIndevida()
        Dim intRet As Integer = AuditaBaseDados("GP", "PAGAMENTO_INDEVIDO_MOVIMENTO", "FL_FIXADO", "", 0)

        If intRet = 0 Then
            ' Two statements in one batch: NOT NULL with DEFAULT 0 fills existing rows with 0 so
            ' the add succeeds on a populated table, and the second statement restates the column
            ' as SMALLINT NOT NULL.
            funExecutaSqlEx("ALTER TABLE PAGAMENTO_INDEVIDO_MOVIMENTO ADD FL_FIXADO SMALLINT NOT NULL DEFAULT 0; ALTER TABLE PAGAMENTO_INDEVIDO_MOVIMENTO ALTER COLUMN FL_FIXADO SMALLINT NOT NULL",
                            PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
        End If
    End Sub

End Class
