' In the database reached through glbDataBaseODBC, this step registers one ESOCIAL_DIAGNOSTICO
' item, copies missing items of that type to a user's validation rows, creates
' DIAGNOSTICO_FICHA_FINANCEIRA and then adds its DtAdmissao column, in that order. In the company
' database it adds ten verba code columns to ENTIDADEEXTERNAFORMAPAGAMENTO. New diagnostic IDs
' come from the current maximum plus one rather than from identity columns. For that reason the
' class field locID carries the running user-table ID through the insert loop. Each schema change
' is guarded by an audit call, so a rerun skips objects the audit reports.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Public Class FormaPagamentoDiagnosticoUpdate
    Inherits clsVersaoBase

    ''' <summary>
    ''' Running ID for eSocial_Diagnostico_Usuario inserts. Insere_Diagnostico declares its own
    ''' local locID, which hides this field inside that function.
    ''' </summary>
    Private locID As Integer

    Public Overrides Sub AtualizarGPG()
        ' Adds an item of type 1 with functionality 23 and order 23, with group, subgroup and
        ' field set to 0, validation flag 0 and rule FormaPagamentoEntidadeExterna.
        Call Insere_Diagnostico(1,
                                23,
                                0,
                                0,
                                0,
                                23,
                                "Forma de Pagamento - Entidade Externa",
                                0,
                                "FormaPagamentoEntidadeExterna")

        ' Runs after the insert, so the new type-1 item is among those the chosen user still lacks
        ' and it gets a user row.
        Call eSocial_AdicionaItemTabela_Diagnostico_Usuario(1)

        ' The table must exist before the next call can add DtAdmissao to it.
        Call CriaTabelaDiagnosticoFichaFinanceira()
        Call CriarCampoDtAdmissaoTabelaDiagnosticofichaFinanceira()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        ' Each call adds one nullable INT column only when the audit returns 0 for that name, so
        ' the ten calls are independent and can be rerun.
        Call CriarCampocdVerbaTabelaEntidadeExternaFormaPagamento("cdVerbaPagamentoTerceiro")
        Call CriarCampocdVerbaTabelaEntidadeExternaFormaPagamento("cdVerbaDescontoINSS")
        Call CriarCampocdVerbaTabelaEntidadeExternaFormaPagamento("cdVerbaDescontoIRRF")
        Call CriarCampocdVerbaTabelaEntidadeExternaFormaPagamento("cdVerbaDescontoISS")
        Call CriarCampocdVerbaTabelaEntidadeExternaFormaPagamento("cdVerbaDescontoPIS")
        Call CriarCampocdVerbaTabelaEntidadeExternaFormaPagamento("cdVerbaDescontoIRPJ")
        Call CriarCampocdVerbaTabelaEntidadeExternaFormaPagamento("cdVerbaDescontoCOFINS")
        Call CriarCampocdVerbaTabelaEntidadeExternaFormaPagamento("cdVerbaDescontoCSLL")
        Call CriarCampocdVerbaTabelaEntidadeExternaFormaPagamento("cdVerbaDescontoOutrasEntidades")
        Call CriarCampocdVerbaTabelaEntidadeExternaFormaPagamento("cdVerbaDescontoTaxaExpediente")
    End Sub

    Public Sub CriarCampocdVerbaTabelaEntidadeExternaFormaPagamento(ByVal nomeCampo As String)
        If AuditaBaseDados("GP", "ENTIDADEEXTERNAFORMAPAGAMENTO", nomeCampo, "", 0) = 0 Then
            Call funExecutaSQLEx("ALTER TABLE dbo.ENTIDADEEXTERNAFORMAPAGAMENTO" & vbNewLine &
                                 $"ADD {nomeCampo} INT NULL" & vbNewLine, 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Computes the next ID as MAX(ID)+1 over ESOCIAL_DIAGNOSTICO and then inserts the row. For
    ''' example, a maximum of 41 gives 42, and an empty table gives COALESCE 0 and therefore 1.
    ''' Returns False if the maximum query fails, becomes True once the maximum is read, and goes
    ''' back to False only if the INSERT fails. Both string arguments are placed between single
    ''' quotes exactly as passed.
    ''' </summary>
    Private Function Insere_Diagnostico(ByVal parTipoDiagnostico As Short,
                                       ByVal parFuncionalidade As Short,
                                       ByVal parGrupo As Short,
                                       ByVal parSubgrupo As Short,
                                       ByVal parCampo As Short,
                                       ByVal parOrdem As Short,
                                       ByVal parNomeCampo As String,
                                       Optional ByVal parValida As Short = 0,
                                       Optional ByVal parRegra As String = "ValidaCampo") As Boolean

        Dim snpWork As DAORecordset
        Dim locID As Integer

        locID = 0
        Insere_Diagnostico = False

        If Not supCreateRecordset("SELECT COALESCE(MAX(ID), 0) AS ID FROM ESOCIAL_DIAGNOSTICO", 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then Exit Function

        If Not snpWork.EOF Then locID = snpWork("ID").Value
        locID += 1

        Insere_Diagnostico = True

        glbSQL = "INSERT INTO ESOCIAL_DIAGNOSTICO (" & vbNewLine
        glbSQL = glbSQL & " ID," & vbNewLine
        glbSQL = glbSQL & " TP_DIAGNOSTICO," & vbNewLine
        glbSQL = glbSQL & " CD_FUNCIONALIDADE," & vbNewLine
        glbSQL = glbSQL & " CD_GRUPO," & vbNewLine
        glbSQL = glbSQL & " CD_SUBGRUPO," & vbNewLine
        glbSQL = glbSQL & " CD_CAMPO," & vbNewLine
        glbSQL = glbSQL & " NR_ORDEM," & vbNewLine
        glbSQL = glbSQL & " NM_CAMPO," & vbNewLine
        glbSQL = glbSQL & " IN_VALIDA," & vbNewLine
        glbSQL = glbSQL & " NM_REGRA" & vbNewLine
        glbSQL = glbSQL & ") VALUES (" & vbNewLine

        glbSQL = glbSQL & locID & "," & vbNewLine
        glbSQL = glbSQL & parTipoDiagnostico & "," & vbNewLine
        glbSQL = glbSQL & parFuncionalidade & "," & vbNewLine
        glbSQL = glbSQL & parGrupo & "," & vbNewLine
        glbSQL = glbSQL & parSubgrupo & "," & vbNewLine
        glbSQL = glbSQL & parCampo & "," & vbNewLine
        glbSQL = glbSQL & parOrdem & "," & vbNewLine
        glbSQL = glbSQL & "'" & parNomeCampo & "'," & vbNewLine
        glbSQL = glbSQL & parValida & "," & vbNewLine
        glbSQL = glbSQL & "'" & parRegra & "')"

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Actions, glbPlataforma) Then
            Insere_Diagnostico = False
        End If

    End Function

    ''' <summary>
    ''' Picks one user who already has rows for diagnostics of the given type and gives that user a
    ''' row with VALIDA 0 for each such diagnostic they still lack. The result starts as True, so a
    ''' failed query or finding no user also returns True. Only a failed INSERT returns False, after
    ''' subTrataErro.
    ''' </summary>
    Private Function eSocial_AdicionaItemTabela_Diagnostico_Usuario(ByVal parTp_Diagnostico As Short) As Boolean

        Dim snpWork As DAORecordset
        Dim locSQL As String
        Dim locCD_USUARIO As Integer

        locCD_USUARIO = 0
        eSocial_AdicionaItemTabela_Diagnostico_Usuario = True

        locSQL = "SELECT COALESCE(max(ID), 0) AS ID FROM ESOCIAL_DIAGNOSTICO_USUARIO"

        ' Resets the shared field so that each call restarts from the current table maximum.
        locID = 0

        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then Exit Function

        If Not snpWork.EOF Then locID = snpWork("ID").Value
        Call snpWork.Close()

        '-- Obtém o ID do Usuário Responsável pelo Preenchimento da Primeira exportação
        If Not supCreateRecordset("SELECT DISTINCT(CD_USUARIO) AS CD_USUARIO FROM eSocial_Diagnostico_Usuario U" & vbNewLine &
                              "INNER JOIN ESOCIAL_DIAGNOSTICO D" & vbNewLine &
                              "ON (D.ID = U.ID_DIAGNOSTICO)" & vbNewLine &
                              "WHERE D.TP_DIAGNOSTICO = " & parTp_Diagnostico,
                              0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then Exit Function

        ' DISTINCT may return several users, but only the first row read is used.
        If Not snpWork.EOF Then
            locCD_USUARIO = snpWork("CD_USUARIO").Value
        End If

        Call snpWork.Close()

        If locCD_USUARIO = 0 Then Exit Function

        '-- Cria uma lista de validações para todos os Usuários
        If Not supCreateRecordset("SELECT D.* FROM ESOCIAL_DIAGNOSTICO D" & vbNewLine &
                              "LEFT JOIN eSocial_Diagnostico_Usuario U" & vbNewLine &
                              "ON (U.ID_DIAGNOSTICO = 0)" & vbNewLine &
                              $"WHERE NOT EXISTS (SELECT D.ID FROM eSocial_Diagnostico_Usuario U WHERE U.ID_DIAGNOSTICO = D.ID AND U.CD_USUARIO = {locCD_USUARIO})" &
                              $"AND D.TP_DIAGNOSTICO = {parTp_Diagnostico}", 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then Exit Function

        ' locID is increased before each insert, so new rows continue from the maximum. For
        ' example, with a maximum of 10 and two missing items, the new rows get IDs 11 and 12.
        Do While Not snpWork.EOF
            locID += 1

            If Not supExecutaSQL("INSERT INTO eSocial_Diagnostico_Usuario (ID, ID_DIAGNOSTICO, CD_USUARIO, VALIDA)" &
                                 $"VALUES({locID}, {snpWork("ID").Value}, {locCD_USUARIO}, 0)",
                                 0, glbDataBaseODBC) Then
                Call subTrataErro()
                eSocial_AdicionaItemTabela_Diagnostico_Usuario = False
                Exit Function
            End If

            Call snpWork.MoveNext()
        Loop

        Call snpWork.Close()

        eSocial_AdicionaItemTabela_Diagnostico_Usuario = True

    End Function

    ''' <summary>
    ''' Uses the same table definition as FichaFinanceiraDiagnosticoUpdate, but the audit runs under
    ''' "GPG" instead of "GP". The table is created for any audit result other than -1.
    ''' </summary>
    Private Sub CriaTabelaDiagnosticoFichaFinanceira()
        If AuditaBaseDados_AuditaDB("GPG", "DIAGNOSTICO_FICHA_FINANCEIRA", " ", " ", 0) <> -1 Then
            Call funExecutaSQLEx("CREATE TABLE DIAGNOSTICO_FICHA_FINANCEIRA(
                            Id INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
                            CdPessoa INT NOT NULL,
                            NmPessoa NVARCHAR(255) NULL,
                            CdMatricula INT NOT NULL,
                            SqContrato SMALLINT NOT NULL,
                            FichaMes02 NVARCHAR(4) NULL,
                            FichaMes03 NVARCHAR(4) NULL,
                            CdEmpresa SMALLINT NOT NULL,
                            DbEmpresa NVARCHAR(255) NULL
                        )", 512, glbDataBaseODBC)
        End If
    End Sub

    ''' <summary>
    ''' The column is nullable so rows already in the table stay valid, and the ALTER runs only when
    ''' the audit returns 0 for DtAdmissao.
    ''' </summary>
    Public Sub CriarCampoDtAdmissaoTabelaDiagnosticofichaFinanceira()
        If AuditaBaseDados("GPG", "DIAGNOSTICO_FICHA_FINANCEIRA", "DtAdmissao", "", 0) = 0 Then
            Call funExecutaSQLEx("ALTER TABLE dbo.DIAGNOSTICO_FICHA_FINANCEIRA " & vbNewLine &
                                 "ADD DtAdmissao DATETIME NULL " & vbNewLine, 512, glbDataBaseODBC)
        End If
    End Sub

End Class
