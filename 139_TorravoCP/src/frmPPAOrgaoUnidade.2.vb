' Screen logic for a budget-plan organ/unit record: it moves the unit's expense rows in every
' reachable yearly budget database to the managing-unit code typed on the form, decides whether
' that code may still be edited, and backfills the state audit-court entity code into earlier plan
' versions. The year loops read the plan's start and end values and open each year's database
' through glbDataBaseLOA(ano), skipping years flagged in glbErroBancoLOA. Each statement is built
' in the shared glbSQL (or a local string) and run through supCreateRecordset, either as a
' readable recordset or as an update-only command. The form masks mskcdOrgao, mskcdUnidade and
' mskcdDepartamento supply the key for every query, so they must be filled before any of these
' routines is called.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports VB6 = VisualBasic6_Support

Partial Public Class frmPPAOrgaoUnidade
    Inherits SUControls.SUForm

    '--------------------------------------------------------------------------------------------------------------------------------
#Region "Funções:"
    '-----------------------
    Private Function funAlteraUGMovimento() As Boolean
        ' Stays False unless every year and every table below is processed; any failed
        ' supCreateRecordset jumps to the exit label with it still False.
        Dim blnRetorno As Boolean
        Dim rstLOA As DAORecordset
        Dim rstLOA2 As DAORecordset
        Dim rstLOA3 As DAORecordset
        Try
            '--> Procedimento Definido
            blnRetorno = False
            Dim SearchDate As Short
            ' The last two characters of the Str6 text of the plan's start and end values become
            ' the year range; if the end's digits are lower than the start's, the loop body never
            ' runs.
            SearchDate = Strings.Right(Str6(glbDadosPPA.DataInicial), 2)
            Dim MaxDate As Short
            MaxDate = Strings.Right(Str6(glbDadosPPA.DataFinal), 2)
            Dim ano As Short
            ano = SearchDate
            ' Each pass targets one yearly database, indexed by the two-digit year, from the
            ' plan's first year to its last inclusive.
            While (ano <= MaxDate)
                '-->  varre os anos pelo exercicio dentro do PPA
                If (glbErroBancoLOA(ano) = False And Val(Strings.Left(glbExercicio, 2) & Format6(ano, "00", 0, 0)) >= Year(glbDtMovimento)) Then
                    '--> Conectado Banco LOA
                    glbSQL = " SELECT * FROM Despesa "
                    ' Selects every expense of the organ, unit and department on the form; each
                    ' row's cdDespesa drives the cascade of updates below.
                    glbSQL = glbSQL & "WHERE cdOrgao = " & Val(mskcdOrgao.Text)
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                    glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                    If Not supCreateRecordset(glbSQL,
                        0,
                        glbDataBaseLOA(ano),
                        glbDataBaseLOAODBC(ano),
                        TipoRecordset.ConjuntoDeRegistros,
                        glbPlataforma,
                        rstLOA) Then
                        '--> Erro em Create Recordset
                        GoTo funAlteraUGMovimento_Sair
                    End If
                    '--> varre os registros e neles dá Insert ou Update
                    While rstLOA.EOF = False
                        '--> Monta o SQL para atualizar o registro
                        glbSQL = "SELECT * FROM Movimento "
                        ' Movimento is only read first to learn whether a row exists and to fetch
                        ' its nrComplHistorico value.
                        glbSQL = glbSQL & "WHERE cdDespesa = " & rstLOA.Fields("cdDespesa").Value
                        If Not supCreateRecordset(glbSQL,
                            0,
                            glbDataBaseLOA(ano),
                            glbDataBaseLOAODBC(ano),
                            TipoRecordset.ConjuntoDeRegistros,
                            glbPlataforma,
                            rstLOA2) Then
                            '--> Erro em Create Recordset
                            GoTo funAlteraUGMovimento_Sair
                        End If
                        If rstLOA2.EOF = False Then
                            ' The update has no row limit beyond cdDespesa, so every Movimento row
                            ' of that expense gets the new managing-unit code.
                            glbSQL = "UPDATE Movimento SET "
                            glbSQL = glbSQL & "cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)

                            glbSQL = glbSQL & " WHERE cdDespesa = " & rstLOA.Fields("cdDespesa").Value
                            If Not supCreateRecordset(glbSQL,
                                0,
                                glbDataBaseLOA(ano),
                                glbDataBaseLOAODBC(ano),
                                TipoRecordset.Somente_Atualizacao,
                                glbPlataforma) Then
                                '--> Erro em Create Recordset
                                GoTo funAlteraUGMovimento_Sair
                            End If

                            ' Only the current (first) Movimento row's history-complement number
                            ' is used; zero means no complement to update.
                            If rstLOA2.Fields("nrComplHistorico").Value > 0 Then
                                glbSQL = "UPDATE ComplementoHistorico SET "
                                glbSQL = glbSQL & "cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)

                                glbSQL = glbSQL & " WHERE nrComplHistorico = " & rstLOA2.Fields("nrComplHistorico").Value
                                If Not supCreateRecordset(glbSQL,
                                        0,
                                        glbDataBaseLOA(ano),
                                        glbDataBaseLOAODBC(ano),
                                        TipoRecordset.Somente_Atualizacao,
                                        glbPlataforma) Then
                                    '--> Erro em Create Recordset
                                    GoTo funAlteraUGMovimento_Sair
                                End If

                            End If

                        End If

                        ' rstLOA2 is closed here on every pass, since it is reopened for the next
                        ' expense.
                        rstLOA2.Close()
                        '--> Monta o SQL para atualizar o registro
                        glbSQL = "SELECT * FROM SaldoDespesa "
                        ' rstLOA3 is reused for three lookups in a row, so each must be closed
                        ' before the next supCreateRecordset fills it again.
                        glbSQL = glbSQL & "WHERE cdDespesa = " & rstLOA.Fields("cdDespesa").Value
                        If Not supCreateRecordset(glbSQL,
                            0,
                            glbDataBaseLOA(ano),
                            glbDataBaseLOAODBC(ano),
                            TipoRecordset.ConjuntoDeRegistros,
                            glbPlataforma,
                            rstLOA3) Then
                            '--> Erro em Create Recordset
                            GoTo funAlteraUGMovimento_Sair
                        End If
                        ' The update runs only when a balance row exists, keeping the update-only
                        ' call from running against a missing key.
                        If rstLOA3.EOF = False Then
                            glbSQL = "UPDATE SaldoDespesa SET cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)

                            glbSQL = glbSQL & " WHERE cdDespesa = " & rstLOA.Fields("cdDespesa").Value
                            If Not supCreateRecordset(glbSQL,
                                0,
                                glbDataBaseLOA(ano),
                                glbDataBaseLOAODBC(ano),
                                TipoRecordset.Somente_Atualizacao,
                                glbPlataforma) Then
                                '--> Erro em Create Recordset
                                GoTo funAlteraUGMovimento_Sair
                            End If
                        End If
                        rstLOA3.Close()

                        '--> Monta o SQL para atualizar o registro
                        glbSQL = "UPDATE RelGastosEducacao SET cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)
                        ' In this table the expense code sits in cdReduzido, and only rows of type
                        ' 2 or 8 are touched; this update runs without a prior existence check.
                        glbSQL = glbSQL & " WHERE cdReduzido = " & rstLOA.Fields("cdDespesa").Value
                        glbSQL = glbSQL & " AND (idTipo = 2  or idTipo = 8)"
                        If Not supCreateRecordset(glbSQL,
                            0,
                            glbDataBaseLOA(ano),
                            glbDataBaseLOAODBC(ano),
                            TipoRecordset.Somente_Atualizacao,
                            glbPlataforma) Then
                            '--> Erro em Create Recordset
                            GoTo funAlteraUGMovimento_Sair
                        End If

                        '--> Monta o SQL para atualizar o registro
                        glbSQL = "SELECT * FROM RelPedidoSuplementacao "
                        ' Same read-then-update pattern as SaldoDespesa, applied to the
                        ' supplementation-request link.
                        glbSQL = glbSQL & "WHERE cdDespesa = " & rstLOA.Fields("cdDespesa").Value
                        If Not supCreateRecordset(glbSQL,
                            0,
                            glbDataBaseLOA(ano),
                            glbDataBaseLOAODBC(ano),
                            TipoRecordset.ConjuntoDeRegistros,
                            glbPlataforma,
                            rstLOA3) Then
                            '--> Erro em Create Recordset
                            GoTo funAlteraUGMovimento_Sair
                        End If
                        If rstLOA3.EOF = False Then
                            glbSQL = "UPDATE RelPedidoSuplementacao SET "
                            glbSQL = glbSQL & "cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)

                            glbSQL = glbSQL & " WHERE cdDespesa = " & rstLOA.Fields("cdDespesa").Value
                            If Not supCreateRecordset(glbSQL,
                                0,
                                glbDataBaseLOA(ano),
                                glbDataBaseLOAODBC(ano),
                                TipoRecordset.Somente_Atualizacao,
                                glbPlataforma) Then
                                '--> Erro em Create Recordset
                                GoTo funAlteraUGMovimento_Sair
                            End If
                        End If
                        rstLOA3.Close()

                        '--> Monta o SQL para atualizar o registro
                        glbSQL = "SELECT * FROM RelReceitaDespesa "
                        ' Same read-then-update pattern, applied to the revenue-to-expense link.
                        glbSQL = glbSQL & "WHERE cdDespesa = " & rstLOA.Fields("cdDespesa").Value
                        If Not supCreateRecordset(glbSQL,
                            0,
                            glbDataBaseLOA(ano),
                            glbDataBaseLOAODBC(ano),
                            TipoRecordset.ConjuntoDeRegistros,
                            glbPlataforma,
                            rstLOA3) Then
                            '--> Erro em Create Recordset
                            GoTo funAlteraUGMovimento_Sair
                        End If
                        If rstLOA3.EOF = False Then
                            glbSQL = "UPDATE RelReceitaDespesa SET "
                            glbSQL = glbSQL & "cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)

                            glbSQL = glbSQL & " WHERE cdDespesa = " & rstLOA.Fields("cdDespesa").Value
                            If Not supCreateRecordset(glbSQL,
                                0,
                                glbDataBaseLOA(ano),
                                glbDataBaseLOAODBC(ano),
                                TipoRecordset.Somente_Atualizacao,
                                glbPlataforma) Then
                                '--> Erro em Create Recordset
                                GoTo funAlteraUGMovimento_Sair
                            End If
                        End If
                        rstLOA3.Close()

                        '--> alterando a conta na tabela de despesas
                        glbSQL = "UPDATE Despesa SET "
                        ' The Despesa row itself is changed last, after its dependent rows, still
                        ' inside the loop over the Despesa recordset.
                        glbSQL = glbSQL & "cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)
                        glbSQL = glbSQL & " WHERE cdDespesa = " & rstLOA.Fields("cdDespesa").Value
                        If Not supCreateRecordset(glbSQL,
                            0,
                            glbDataBaseLOA(ano),
                            glbDataBaseLOAODBC(ano),
                            TipoRecordset.Somente_Atualizacao,
                            glbPlataforma) Then
                            '--> Erro em Create Recordset
                            GoTo funAlteraUGMovimento_Sair
                        End If

                        ' Advancing only after all dependent updates keeps each expense's cascade
                        ' together before the next one starts.
                        rstLOA.MoveNext()
                    End While
                    rstLOA.Close()


                    '--> Monta o SQL para pesquisar se o Movimento está disponívels
                    glbSQL = "SELECT * FROM DespesaSecundaria"
                    ' Secondary expenses are found by the same organ, unit and department key,
                    ' independently of the main Despesa loop.
                    glbSQL = glbSQL & " WHERE cdOrgao = " & Val(mskcdOrgao.Text)
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                    glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)

                    If Not supCreateRecordset(glbSQL,
                        0,
                        glbDataBaseLOA(ano),
                        glbDataBaseLOAODBC(ano),
                        TipoRecordset.ConjuntoDeRegistros,
                        glbPlataforma,
                        rstLOA) Then
                        '--> Erro em Create Recordset
                        GoTo funAlteraUGMovimento_Sair
                    End If

                    '--> varre os registros e neles dá Insert ou Update
                    While rstLOA.EOF = False
                        ' Each matching secondary row is updated by its own cdDespesa, one
                        ' statement per row.
                        glbSQL = "UPDATE DespesaSecundaria SET "
                        glbSQL = glbSQL & "cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)

                        glbSQL = glbSQL & " WHERE cdDespesa = " & rstLOA.Fields("cdDespesa").Value
                        If Not supCreateRecordset(glbSQL,
                            0,
                            glbDataBaseLOA(ano),
                            glbDataBaseLOAODBC(ano),
                            TipoRecordset.Somente_Atualizacao,
                            glbPlataforma) Then
                            '--> Erro em Create Recordset
                            GoTo funAlteraUGMovimento_Sair
                        End If
                        '--> Proximo Registro
                        rstLOA.MoveNext()
                    End While
                    ' Closing here lets rstLOA be reopened for the next year's database.
                    rstLOA.Close()
                End If
                '--> proximo exercicio
                ano = ano + 1
            End While

            ' Reached only when the year loop finishes without any jump to the exit label.
            blnRetorno = True
' The label lies inside the Try, so a jump here skips the True assignment and goes straight to the
' return.
funAlteraUGMovimento_Sair:
        Catch ex As Exception
            ' Any runtime exception is shown to the user with style 16 and the function then
            ' returns False.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
        funAlteraUGMovimento = blnRetorno
    End Function
    '-----------------------
    Private Sub subCarregaTipoUnidadeOrcamentaria(ByVal parCodigo As Short)
        ' The code is used directly as the combo's list position, so the list order must match the
        ' code values.
        CType(cbotpUnidOrcam, VB6ComboBox).ListIndex = parCodigo
    End Sub
    '-----------------------
    Private Function funHabilitaUGOrcaAprovado()
        ' The return type is left unspecified; the result is the final Enabled state of the
        ' managing-unit mask.
        Dim rstRecordset As DAORecordset
        Dim strSQL1 As Object
        Dim strSQL2 As String
        Dim ano As Object = Nothing, ULTANO As Object = Nothing

        strSQL1 = "Select cdunidadeGestora From MovimentoBloqueado "
        strSQL2 = "SELECT Despesa.cdDespesa"

        ' The mask starts enabled and is only ever switched off below, so any single year that
        ' disables it decides the result.
        mskcdUnidadeGestora.Enabled = True

        ' First query: whether the creating managing unit (glbCdUgCriacao) has a
        ' MovimentoBloqueado row with month 0 and idMesBloqueado 2.
        strSQL1 = strSQL1 & "WHERE cdunidadeGestora = " & Val(glbCdUgCriacao) & " And dtMesMovimento = 0"
        strSQL1 = strSQL1 & " AND idMesBloqueado = 2 "

        strSQL2 = strSQL2 & " FROM Despesa, SaldoDespesa"
        ' Second query: whether this organ and unit already hold expenses with any approved,
        ' supplemented, special or extraordinary credit.
        strSQL2 = strSQL2 & " WHERE cdOrgao = " & Val(mskcdOrgao.Text)
        strSQL2 = strSQL2 & " AND cdUnidade = " & Val(mskcdUnidade.Text)
        '-->Tratamento para o Mask
        If (mskcdDepartamento.Enabled And (Val(mskcdDepartamento.Text)) > 0) Then
            ' A disabled or zero department mask is treated as department 0, so units without a
            ' department still match.
            strSQL2 = strSQL2 & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
        Else
            strSQL2 = strSQL2 & " AND cdDepartamento = 0"
        End If
        ' The join ties each expense to its balance row by both the expense code and the
        ' managing-unit code.
        strSQL2 = strSQL2 & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        strSQL2 = strSQL2 & " AND Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        strSQL2 = strSQL2 & " AND (vlOrcado > 0 OR vlSuplementado > 0 OR vlCreditoEspecial > 0 OR vlCreditoExtraord > 0)"

        ' Same two-digit year range as funAlteraUGMovimento.
        ano = Strings.Right(Str6(glbDadosPPA.DataInicial), 2)
        ULTANO = Strings.Right(Str6(glbDadosPPA.DataFinal), 2)

        For ano = ano To ULTANO Step 1
            ' A year whose database failed to connect disables the mask but is not queried; the
            ' loop goes on to later years.
            If glbErroBancoLOA(ano) = True Then
                mskcdUnidadeGestora.Enabled = False
            End If

            ' Only years whose error flag is False (zero) are checked.
            If glbErroBancoLOA(ano) = 0 Then
                If Not supCreateRecordset(strSQL1,
                        0,
                        glbDataBaseLOA(ano),
                        glbDataBaseLOAODBC(ano),
                        TipoRecordset.ConjuntoDeRegistros,
                        glbPlataforma,
                        rstRecordset) Then
                    '--> Erro em Create Recordset
                    Exit For
                End If

                ' The expense check runs only when the blocking row exists; otherwise the first
                ' recordset is closed at the end of the block.
                If rstRecordset.EOF = False Then
                    rstRecordset.Close()

                    If Not supCreateRecordset(strSQL2,
                        0,
                        glbDataBaseLOA(ano),
                        glbDataBaseLOAODBC(ano),
                        TipoRecordset.ConjuntoDeRegistros,
                        glbPlataforma,
                        rstRecordset) Then
                        '--> Erro em Create Recordset
                        Exit For
                    End If

                    ' Found a budgeted expense in a year with the block set: the mask stays
                    ' disabled and no later year is checked.
                    If rstRecordset.EOF = False Then
                        'Unidade Selecionada, tem Orçamento Aprovado e Não Possui UG ainda.
                        mskcdUnidadeGestora.Enabled = False
                        rstRecordset.Close()
                        Exit For
                    End If
                End If
                ' Closes whichever recordset is still open: the first query's when it was empty,
                ' or the second query's when it found nothing.
                rstRecordset.Close()
            End If
        Next
        ' Example: a start of 24 and an end of 27 with the block row and a budgeted expense in
        ' year 25 returns False after checking 24 and 25.
        funHabilitaUGOrcaAprovado = mskcdUnidadeGestora.Enabled
    End Function
    '-----------------------
    Public Function funAtualizaEntidadeTCE() As Boolean
        ' False until every earlier version has been visited; each failure path jumps to the exit
        ' label with it still False.
        Dim blnRetorno As Boolean
        Dim rstVersao As DAORecordset
        Dim rstUnidade As DAORecordset

        blnRetorno = False
        '--> Monta SQL para pesquisar os registros da tabela PPAVersao
        glbSQL = "Select * from PPAVersao"
        glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
        ' Only versions below the one on the form are read; for version 3, versions 1 and 2 are
        ' visited.
        glbSQL = glbSQL & " And nrVersao < " & Val(mskNrVersao.Text)

        If Not supCreateRecordset(glbSQL,
                    0,
                    glbDataBasePA,
                    glbDataBasePAODBC,
                    TipoRecordset.ConjuntoDeRegistros,
                    glbPlataforma,
                    rstVersao) Then
            '--> Erro em Create Recordset
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            GoTo funAtualizaEntidadeTCE_Sair
        End If

        '--> varre os registros e neles dá Insert ou Update
        While rstVersao.EOF = False

            '--> Monta SQL para pesquisar se existe movimento com Cod.TCE em Branco na versão encontrada
            glbSQL = "Select * from PPAOrgaoUnidade"
            glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
            ' Looks up the same organ, unit and department in the visited version, ignoring rows
            ' whose idOperacao is 'E'.
            glbSQL = glbSQL & " And nrVersao = " & rstVersao("nrVersao").Value
            glbSQL = glbSQL & " And cdOrgao = " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & " And cdUnidade = " & Val(mskcdUnidade.Text)
            glbSQL = glbSQL & " And cdDepartamento = " & Val(mskcdDepartamento.Text)
            glbSQL = glbSQL & " And idOperacao <> 'E'"
            If Not supCreateRecordset(glbSQL,
                        0,
                        glbDataBasePA,
                        glbDataBasePAODBC,
                        TipoRecordset.ConjuntoDeRegistros,
                        glbPlataforma,
                        rstUnidade) Then
                '--> Erro em Create Recordset
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                GoTo funAtualizaEntidadeTCE_Sair
            End If

            ' Only the first matching row's cdTCE decides whether that version gets the update.
            If rstUnidade.EOF = False Then

                ' Empty, a single space and "0" all count as a missing entity code; any other
                ' value is left unchanged.
                If rstUnidade("cdTCE").Value = "" _
                Or rstUnidade("cdTCE").Value = " " _
                Or rstUnidade("cdTCE").Value = "0" Then
                    '--> Monta o SQL para atualizar os registros
                    glbSQL = " Update PPAOrgaoUnidade"
                    ' The new code is the numeric value of the entity mask, written into the
                    ' visited version, not the current one.
                    glbSQL = glbSQL & " Set cdTCE = " & Val(mskEntidadeExecutoraTCE.Text)
                    glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
                    ' This update's filter has no idOperacao condition, so every row of that
                    ' version with these codes receives the value.
                    glbSQL = glbSQL & " And nrVersao = " & rstVersao("nrVersao").Value
                    glbSQL = glbSQL & " And cdOrgao = " & Val(mskcdOrgao.Text)
                    glbSQL = glbSQL & " And cdUnidade = " & Val(mskcdUnidade.Text)
                    glbSQL = glbSQL & " And cdDepartamento = " & Val(mskcdDepartamento.Text)
                    If Not supCreateRecordset(glbSQL,
                            0,
                            glbDataBasePA,
                            glbDataBasePAODBC,
                            TipoRecordset.Somente_Atualizacao,
                            glbPlataforma) Then
                        '--> Erro em Create Recordset
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        GoTo funAtualizaEntidadeTCE_Sair
                    End If

                End If
            End If
            ' rstUnidade is closed every pass so it can be reopened for the next version.
            rstUnidade.Close()
            '--> Proximo Registro
            rstVersao.MoveNext()
        End While
        ' Reached only after all earlier versions are processed; an empty PPAVersao result also
        ' gives True.
        blnRetorno = True
funAtualizaEntidadeTCE_Sair:
        ' On the failure paths above the mouse pointer is reset to default before returning False.
        funAtualizaEntidadeTCE = blnRetorno
    End Function
#End Region
    '------------------------------------------------------------------------------------------------------------------------------------

End Class
