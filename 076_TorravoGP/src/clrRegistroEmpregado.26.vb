' Looks up reference data for an employee record and fills the screen's labels and masks with the
' codes and descriptions it finds, using read-only recordsets opened through supCreateRecordset on
' the company database. LeituraCargo1 loads the cargo and its CBO data, then calls LeituraFuncao,
' which finds the function movement in force for the reference month and sets the function and
' cession captions. LeituraCCustoContabil reads the first four characters of lbldsCedencia, so it
' gives the cession local only after LeituraFuncao has run. Other routines read the work and rest
' schedules, the branch name and the default employee record, and grow the arrays behind two grids
' by one row. Shared state includes snpFuncionario, snpFuncionarioPadrao, glbDtRef, glfDtRef, glfX
' and the mskCd* controls.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms

Imports VBLibrary
Imports SULibrary
Imports SUControls

Imports GP.Dominio
Imports GP.DAO

Partial Public Class clrRegistroEmpregado
    Inherits SUControlador

    ''' <summary>
    ''' Turned off at the end of every LeituraCargo1 run, then turned on only when the cargo in
    ''' mskCdCargo needs the toxicology exam.
    ''' </summary>
    Public WithEvents cmdExameTox As SUControls.ISUCommandButton

    ''' <summary>
    ''' Cargo's CBO code, padded to two digits by LeituraCargo1; lblCdGrupoCBO holds the group code
    ''' in the same form.
    ''' </summary>
    Public WithEvents lblCdCBO As SUControls.ISULabel

    Public WithEvents lblCdGrupoCBO As SUControls.ISULabel

    ''' <summary>
    ''' Description from CBOCargo for the group and code pair, or empty when no row matches.
    ''' </summary>
    Public WithEvents lblDsCBOCargo As SUControls.ISULabel

    ''' <summary>
    ''' Filled by LeituraFuncao as "0000-name" when the movement's local differs from mskCdLocal;
    ''' LeituraCCustoContabil parses its first four characters back into a local code.
    ''' </summary>
    Public WithEvents lbldsCedencia As SUControls.ISULabel

    ''' <summary>
    ''' Shown as "code-description"; when no Lotacao row is found the code part is empty and the
    ''' caption starts with "-".
    ''' </summary>
    Public WithEvents lbldsLocalContabil As SUControls.ISULabel

    ''' <summary>
    ''' Monthly figures are the schedule's daily hours times 30, formatted "0.00"; the three labels
    ''' below hold night, excess and night-excess hours for work.
    ''' </summary>
    Public WithEvents lblHorasMensalTrabalho As SUControls.ISULabel

    Public WithEvents lblnrHorasNoturnasMesTrab As SUControls.ISULabel

    Public WithEvents lblnrHorasExcedeMesTrab As SUControls.ISULabel

    Public WithEvents lblnrHorasExcNoturnasMesTrab As SUControls.ISULabel

    ''' <summary>
    ''' Rest-schedule counterparts of the four work labels, filled when glfX is not "Trabalho".
    ''' </summary>
    Public WithEvents lblHorasMensalRepouso As SUControls.ISULabel

    Public WithEvents lblnrHorasNoturnasMesRep As SUControls.ISULabel

    Public WithEvents lblnrHorasExcedeMesRep As SUControls.ISULabel

    Public WithEvents lblnrHorasExcNoturnasMesRep As SUControls.ISULabel

    Public WithEvents lbldsFuncao As SUControls.ISULabel

    ''' <summary>
    ''' Cession dates copied from the movement row when its local differs from the employee's local;
    ''' cleared at the start of LeituraFuncao.
    ''' </summary>
    Public WithEvents mskDataInicioCedido As SUControls.ISUMask

    Public WithEvents mskDataFimCedido As SUControls.ISUMask

    ''' <summary>
    ''' Set only when the movement row has a non-blank cdFuncaoCargo; LeituraFuncao does not clear
    ''' it beforehand.
    ''' </summary>
    Public WithEvents lbldsFuncaoCargoMov As SUControls.ISULabel

    Public WithEvents mskDataInicioFuncao As SUControls.ISUMask

    Public WithEvents mskDataFimFuncao As SUControls.ISUMask

#Region "DECLARAAÇÕES"
#End Region


    ''' <summary>
    ''' Inserts one row pairing the current user number with the matricula typed on screen; Val
    ''' turns non-numeric text into 0.
    ''' </summary>
    Private Sub IncluiMatriculaInclusao()

        If Not supCreateRecordset(String.Format("INSERT INTO MatriculaInclusao 
                            (
                                nrUsuario
                                ,cdMatricula
                            ) 
                       VALUES 
                            (
                                {0}
                                ,{1}
                            )", glbCdUsuario, Val(mskCdMatricula.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsExecutaSQL, glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Grows the global array by one element and keeps the existing ones; the grid's Rows is set to
    ''' the new upper bound rather than the element count, so an upper bound of 3 becomes 4 and Rows
    ''' becomes 4.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve glfFundoPrevidencia(VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1) + 1)

        trgFundoPrevidencia.Rows = VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1)
        ' Redraws the grid so the added row appears.
        trgFundoPrevidencia.Refresh(0)
    End Sub

    ''' <summary>
    ''' Same growth pattern for the contest grid, except that the new element gets a starting value.
    ''' </summary>
    Private Sub IncluiNovaLinhaConcurso()

        ReDim Preserve locArrayConcurso(VB6ArrayMethods.UBound6(locArrayConcurso, 1) + 1)

        ' The new last element's type code starts as a single space instead of staying unset.
        locArrayConcurso(VB6ArrayMethods.UBound6(locArrayConcurso, 1)).cdTipoConcurso = " "

        trgConcurso.Rows = VB6ArrayMethods.UBound6(locArrayConcurso, 1)

        trgConcurso.Refresh(0)
    End Sub

    ''' <summary>
    ''' Has no body, so calling it changes nothing.
    ''' </summary>
    Private Sub IncluiNovaLinhaIndicadorFuncional()

    End Sub

    ''' <summary>
    ''' Returns the name of the branch whose code is in mskCdFilial, or "" when the query fails or
    ''' finds no row.
    ''' </summary>
    Private Function LeFilial() As String

        Dim snpFilial As DAORecordset

        LeFilial = ""

        If Not supCreateRecordset("SELECT NmFilial 
                        FROM Filial
                       WHERE cdFilial =" & Val(mskCdFilial.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpFilial) Then Exit Function

        If snpFilial.EOF = False Then
            LeFilial = snpFilial("NmFilial").Value
        End If

        snpFilial.Close()

    End Function

    ''' <summary>
    ''' Re-enables the cargo and salary fields, loads the cargo with a deactivation filter, fills
    ''' the description and the CBO fields, then runs LeituraFuncao and sets the exam button.
    ''' </summary>
    Private Sub LeituraCargo1(Optional parIgnoraCargoDesativado As Boolean = False)

        Dim snpFuncao As DAORecordset
        Dim snpCbo As DAORecordset

        mskCdCargo.Enabled = True
        mskCdFaixaSal.Enabled = True

        mskcdEstruturaSalarial.Enabled = True
        mskcdGrupoFaixaSalarial.Enabled = True
        txtcdFuncaoCargo.Enabled = True


        ' Cleared first, so a cargo that is not found or is filtered out leaves the description
        ' empty.
        mskCdCargo.Description = ""

        Dim vComandoSQL As String = "SELECT * 
                        FROM Cargo 
                       WHERE cdCargo =" & Val(mskCdCargo.Text)

        ' Unless parIgnoraCargoDesativado is True, a cargo passes only if it was never deactivated
        ' or was deactivated on or after a cutoff date, written as an Access #mm/dd/yyyy# literal.
        If parIgnoraCargoDesativado = False Then
            vComandoSQL += "   and (dtDesativacao is null "

            ' The cutoff is glbDtRef in every case except one: a contract with situation 6 that
            ' has a rescission date uses that date instead, so a cargo deactivated after the
            ' rescission is still accepted.
            If mskCdMatricula.Text = "999999" Or Trim(mskCdMatricula.Text) = "" Then
                vComandoSQL += " OR dtDesativacao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"

            ElseIf snpFuncionario.EOF = False Then
                If snpFuncionario("cdSituacaoContrato").Value = 6 Then
                    If IsNull(snpFuncionario("dtRescisao").Value) Then
                        vComandoSQL += " OR dtDesativacao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                    Else
                        vComandoSQL += " OR dtDesativacao >=#" & VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#)"
                    End If

                Else
                    vComandoSQL += " OR dtDesativacao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                End If

            Else
                vComandoSQL += " OR dtDesativacao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
            End If
        End If

        ' If the cargo query fails, LeituraFuncao and the exam-button update are skipped, and the
        ' fields keep their previous state.
        If Not supCreateRecordset(vComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpFuncao) Then Exit Sub

        If snpFuncao.EOF = False Then
            mskCdCargo.Description = snpFuncao("dsCargo").Value
            ' Format "00" pads single digits, so 7 is shown as "07".
            lblCdCBO.Caption = VB6Methods.Format6(snpFuncao("cdCboCargo").Value, "00", 0, 0)
            lblCdGrupoCBO.Caption = VB6Methods.Format6(snpFuncao("cdGrupoCboCargo").Value, "00", 0, 0)

            ' CBOCargo is read from the database named in glfNomeGPG through its dbo schema, not
            ' from the company tables.
            vComandoSQL = String.Format("SELECT dsCboCargo 
                         FROM {0}.dbo.CBOCargo  
                        WHERE cdGrupoCboCargo = {1}
                          AND cdCboCargo      = {2}", glfNomeGPG, snpFuncao("cdGrupoCboCargo").Value, snpFuncao("cdCboCargo").Value)

            If Not supCreateRecordset(vComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpCbo) Then Exit Sub

            ' RecordCount is used as a Boolean: any nonzero count shows the description, and zero
            ' clears it.
            If snpCbo.RecordCount Then
                lblDsCBOCargo.Caption = snpCbo("dsCboCargo").Value
            Else
                lblDsCBOCargo.Caption = ""
            End If

            snpCbo.Close()
        End If

        snpFuncao.Close()

        ' Runs after the cargo is loaded because LeituraFuncao compares the movement's cdFuncao
        ' with mskCdCargo.
        LeituraFuncao()

        cmdExameTox.Enabled = False
        If glfExameToxicologicoBLL.VerificaCargoExameToxicologico(Val(mskCdCargo.Text)) Then
            cmdExameTox.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Returns the dsFuncao for a cargo and function pair; a blank cargo returns "" without a
    ''' query, and the function code goes through supDuplicaAspas before being put inside the
    ''' double-quoted literal.
    ''' </summary>
    Private Function LeituraCargoFuncao(pCargo, pFuncao) As String

        Dim snpFuncao As DAORecordset

        LeituraCargoFuncao = ""

        If Trim(pCargo) = "" Then Exit Function

        Dim vComandoSQL As String = String.Format("SELECT * 
                         FROM CargoFuncao 
                        WHERE cdCargo  =   {0}
                          AND cdFuncao = ""{1}"" ", Val(pCargo), supDuplicaAspas(pFuncao))

        If Not supCreateRecordset(vComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpFuncao) Then Exit Function

        If snpFuncao.EOF = False Then
            LeituraCargoFuncao = snpFuncao("dsFuncao").Value
        End If

        snpFuncao.Close()

    End Function

    Private Function LeituraCCustoContabil() As String

        ' o local contabil eh carregado no campo lbldsLocalContabil,
        ' e no retorno da funcao vai a descricao da tabela

        Dim snpTipoIntegracao As DAORecordset
        ' Stays 0 when no default integration row exists, which sends the flow to the Else branch.
        Dim intVariavelTipo As Int16
        Dim cdVerba, cdTipoIntegracao, cdOrganogramaContabil As Int16
        Dim vComando As String
        Dim vcdLocalContabil As String = ""
        Dim vdsTabelaCampo As String = ""
        Dim NmTabela As String = ""
        Dim intNrVariavelCampo As Int16
        Dim vdsMascara As String

        ' inIntegracaoPadrao = -1 selects the integration type flagged True, joined to its
        ' accounting organogram for the mask.
        vComando = "SELECT TipoIntegracao.*,dsMascara 
                        FROM TipoIntegracao,Organograma
                       WHERE inIntegracaoPadrao        = -1
                         AND Organograma.cdOrganograma = TipoIntegracao.cdOrganogramaContabil"

        If Not supCreateRecordset(vComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpTipoIntegracao) Then Exit Function

        If snpTipoIntegracao.EOF = False Then
            intVariavelTipo = snpTipoIntegracao("nrNivelCCusto").Value
            cdVerba = snpTipoIntegracao("cdVerbaCCusto").Value
            cdTipoIntegracao = snpTipoIntegracao("cdTipoIntegracao").Value
            cdOrganogramaContabil = snpTipoIntegracao("cdOrganogramaContabil").Value
            intNrVariavelCampo = snpTipoIntegracao("nrNivelIntegracao").Value
            vdsMascara = snpTipoIntegracao("dsMascara").Value
        End If

        snpTipoIntegracao.Close()
        ' A cost-centre level above zero gives the full path that also builds the return value;
        ' otherwise only the accounting-local caption is set and the function returns "".
        If intVariavelTipo > 0 Then

            ' The field definition is matched on cdVariavelTipo equal to the integration type code
            ' and on nrVariavelCampo equal to the cost-centre level.
            vComando = String.Format("SELECT * 
                         FROM VariavelCampo 
                        WHERE cdVariavelTipo  = {0}
                          AND nrVariavelCampo = {1}", cdTipoIntegracao, intVariavelTipo)

            If Not supCreateRecordset(vComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpTipoIntegracao) Then Exit Function

            If snpTipoIntegracao.EOF = False Then
                ' Keeps the text after the first "." of dsIdentificacaoCampo, so "X.Y" gives "Y";
                ' with no dot, InStr returns 0 and Mid returns the whole string.
                NmTabela = Mid(snpTipoIntegracao("dsIdentificacaoCampo").Value, InStr(snpTipoIntegracao("dsIdentificacaoCampo").Value, ".") + 1)
            End If

            snpTipoIntegracao.Close()

            vComando = "Select * 
                        from Lotacao 
                       where cdOrganograma =" & glbcdOrganogramaPrincipal

            ' A cession local takes precedence: "0012-..." in lbldsCedencia gives local 12; a
            ' caption that is empty or non-numeric gives 0, and mskCdLocal is used instead.
            If Val(Mid(lbldsCedencia.Caption, 1, 4)) > 0 Then
                vComando += "   and cdLocal = " & Val(Mid(lbldsCedencia.Caption, 1, 4))
            Else
                vComando += "   and cdLocal = " & Val(mskCdLocal.Text)
            End If

            If Not supCreateRecordset(vComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpTipoIntegracao) Then Exit Function

            If snpTipoIntegracao.EOF = False Then
                vcdLocalContabil = snpTipoIntegracao("cdLocalContabil").Value
            End If

            snpTipoIntegracao.Close()

            lbldsLocalContabil.Caption = vcdLocalContabil & "-" & BuscaDescricao("LocalContabil", vcdLocalContabil, "cdLocalContabil", "dsLocalContabil", "")

            glbParametro = "0"

            ' The table name is built from the integration code, so type 3 reads Variavel3; the
            ' row is picked by accounting local and by the integration's default verba.
            vComando = String.Format("SELECT * 
                         FROM Variavel{0}
                        WHERE cdLocalContabil = {1}
                          AND cdVerba         = {2}", cdTipoIntegracao, vcdLocalContabil, cdVerba)

            If Not supCreateRecordset(vComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpTipoIntegracao) Then Exit Function

            If snpTipoIntegracao.EOF = False Then
                ' The column named by NmTabela holds the table-field code for this local.
                vdsTabelaCampo = snpTipoIntegracao(NmTabela).Value
            End If

            snpTipoIntegracao.Close()

            ' A value is returned only when a code was found: "code-description", or just the code
            ' when VariavelTabelaCampo has no matching row.
            If vdsTabelaCampo <> "" Then
                vComando = String.Format("SELECT * 
                             FROM VariavelTabelaCampo
                            WHERE cdVariavelTipo  =  {0}
                              AND nrVariavelCampo =  {1}
                              AND cdTabelaCampo   = '{2}'", cdTipoIntegracao, intVariavelTipo, vdsTabelaCampo)

                If Not supCreateRecordset(vComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpTipoIntegracao) Then Exit Function

                If snpTipoIntegracao.EOF = False Then
                    vdsTabelaCampo &= "-" & snpTipoIntegracao("dsTabelaCampo").Value
                End If

                snpTipoIntegracao.Close()

                LeituraCCustoContabil = vdsTabelaCampo
            End If

        Else
            vComando = "SELECT * 
                        FROM Lotacao 
                       WHERE cdOrganograma =" & glbcdOrganogramaPrincipal

            If Val(Mid(lbldsCedencia.Caption, 1, 4)) > 0 Then
                vComando += "   and cdLocal = " & Val(Mid(lbldsCedencia.Caption, 1, 4))
            Else
                vComando += "   and cdLocal = " & Val(mskCdLocal.Text)
            End If

            If Not supCreateRecordset(vComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpTipoIntegracao) Then Exit Function

            If snpTipoIntegracao.EOF = False Then
                vcdLocalContabil = snpTipoIntegracao("cdLocalContabil").Value
            End If

            snpTipoIntegracao.Close()

            lbldsLocalContabil.Caption = vcdLocalContabil & "-" & BuscaDescricao("LocalContabil", vcdLocalContabil, "cdLocalContabil", "dsLocalContabil", "")
        End If
    End Function

    ''' <summary>
    ''' glfX chooses between the work and rest schedules; each monthly label is the daily value
    ''' times 30, so 7.5 daily hours shows as "225.00".
    ''' </summary>
    Private Sub LeituraEscala()

        Dim snpTurno As DAORecordset

        ' Only the total-hours label and the description are cleared here; the night and excess
        ' labels keep their old values when no schedule row is found.
        If glfX = "Trabalho" Then
            lblHorasMensalTrabalho.Caption = ""
            mskCdEscalaTrabalho.Description = ""
        Else
            MskCdEscalaRepouso.Description = ""
        End If

        Dim vComandoSQL

        If glfX = "Trabalho" Then
            vComandoSQL = "SELECT * 
                        FROM Escala 
                       WHERE cdEscala = " & Val(Me.mskCdEscalaTrabalho.Text)
        Else
            vComandoSQL = "SELECT * 
                        FROM Escala 
                       WHERE cdEscala = " & Val(Me.MskCdEscalaRepouso.Text)
        End If

        If Not supCreateRecordset(vComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpTurno) Then Exit Sub

        If Not supCreateRecordset(vComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma) Then Exit Sub

        If snpTurno.EOF = False Then
            If glfX = "Trabalho" Then
                lblHorasMensalTrabalho.Caption = VB6Methods.Format6(snpTurno("nrHorasDia").Value * 30, "0.00", 0, 0)
                lblnrHorasNoturnasMesTrab.Caption = VB6Methods.Format6(snpTurno("nrHorasNoturnasDia").Value * 30, "0.00", 0, 0)
                lblnrHorasExcedeMesTrab.Caption = VB6Methods.Format6(snpTurno("nrHorasExcedeDia").Value * 30, "0.00", 0, 0)
                lblnrHorasExcNoturnasMesTrab.Caption = VB6Methods.Format6(snpTurno("nrHorasExcedeNoturnasDia").Value * 30, "0.00", 0, 0)
                mskCdEscalaTrabalho.Description = snpTurno("DsEscala").Value

            Else
                lblHorasMensalRepouso.Caption = VB6Methods.Format6(snpTurno("nrHorasDia").Value * 30, "0.00", 0, 0)
                lblnrHorasNoturnasMesRep.Caption = VB6Methods.Format6(snpTurno("nrHorasNoturnasDia").Value * 30, "0.00", 0, 0)
                lblnrHorasExcedeMesRep.Caption = VB6Methods.Format6(snpTurno("nrHorasExcedeDia").Value * 30, "0.00", 0, 0)
                lblnrHorasExcNoturnasMesRep.Caption = VB6Methods.Format6(snpTurno("nrHorasExcedeNoturnasDia").Value * 30, "0.00", 0, 0)
                MskCdEscalaRepouso.Description = snpTurno("DsEscala").Value
            End If
        End If

        snpTurno.Close()

    End Sub

    ''' <summary>
    ''' Finds the function movement for glfcdMatricula and the contract in mskSqContrato that
    ''' touches the period from day 01 of glfDtRef's month up to glfDtRef, then shows any function
    ''' or local that differs from the screen values.
    ''' </summary>
    Private Sub LeituraFuncao()

        Dim snpFuncao As DAORecordset
        Dim snpMovFuncao As DAORecordset

        lbldsFuncao.Caption = ""
        lbldsCedencia.Caption = ""

        mskDataInicioCedido.Clear()
        mskDataFimCedido.Clear()

        ' Sorting by DtInicio descending makes the first row the movement that started most
        ' recently among the overlapping ones.
        If Not supCreateRecordset(String.Format("SELECT * 
                         FROM MovimentoFuncao 
                        WHERE (
                                 cdMatricula    = {0}
                                 AND sqContrato = {1}
                              ) 
                          AND (
                                  (
                                     MovimentoFuncao.DtInicio BETWEEN #{2}# 
                                                                  AND #{3}#
                                  ) 
                                 OR 
                                  (
                                     MovimentoFuncao.DtFim BETWEEN #{4}# 
                                                               AND #{5}#
                                  ) 
                                 OR 
                                  (
                                     MovimentoFuncao.DtFim IS NULL 
                                     AND MovimentoFuncao.DtInicio <= #{6}#
                                  )  
                                 OR 
                                  (
                                     MovimentoFuncao.DtFim        >  #{7}# 
                                     AND MovimentoFuncao.DtInicio <= #{8}#
                                  )
                              ) 
                     ORDER BY cdMatricula, sqContrato, DtInicio Desc", glfcdMatricula, Val(mskSqContrato.Text), VB6Methods.Format6(VB6Methods.Format6("01/" & VB6Methods.Format6(glfDtRef, "mm/yyyy", 0, 0), Nothing, 0, 0), "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glfDtRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(VB6Methods.Format6("01/" & VB6Methods.Format6(glfDtRef, "mm/yyyy", 0, 0), Nothing, 0, 0), "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glfDtRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glfDtRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glfDtRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glfDtRef, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpMovFuncao) Then Exit Sub

        If snpMovFuncao.EOF = False Then
            ' A function caption is set when either the movement's cdFuncao differs from
            ' mskCdCargo or its cdFuncaoCargo differs from txtcdFuncaoCargo.
            If Val(mskCdCargo.Text) <> snpMovFuncao("cdFuncao").Value Or snpMovFuncao("cdFuncaoCargo").Value <> txtcdFuncaoCargo.Text Then

                If Not supCreateRecordset("SELECT * 
                            FROM Cargo 
                           WHERE cdCargo =" & snpMovFuncao("cdFuncao").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpFuncao) Then Exit Sub

                If snpFuncao.EOF = False Then
                    lbldsFuncao.Caption = snpMovFuncao("cdFuncao").Value & "-" & snpFuncao("dsCargo").Value
                Else
                    ' A cdFuncao with no Cargo row shows this message instead of a description.
                    lbldsFuncao.Caption = "Cargo da Função Não Cadastrado"
                End If

                If Trim(snpMovFuncao("cdFuncaoCargo").Value) <> "" Then
                    lbldsFuncaoCargoMov.Caption = snpMovFuncao("cdFuncaoCargo").Value & "-" & BuscaFuncaoCargo(snpMovFuncao("cdFuncao").Value, snpMovFuncao("cdFuncaoCargo").Value)
                End If

                ' The movement dates are shown as dd/mm/yyyy text.
                mskDataInicioFuncao.Text = VB6Methods.Format6(snpMovFuncao("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                mskDataFimFuncao.Text = VB6Methods.Format6(snpMovFuncao("dtFim").Value, "dd/mm/yyyy", 0, 0)


                snpFuncao.Close()

            End If
            ' When the movement's local differs from the employee's local, it is treated as a
            ' cession; the code is padded to four digits so LeituraCCustoContabil can read it
            ' back.
            If Val(mskCdLocal.Text) <> snpMovFuncao("cdlocal").Value Then
                lbldsCedencia.Caption = VB6Methods.Format6(snpMovFuncao("cdlocal").Value, "0000", 0, 0) & "-" & LeLocal(snpMovFuncao("cdlocal").Value)
                mskDataInicioCedido.Text = snpMovFuncao("dtInicio").Value
                mskDataFimCedido.Text = snpMovFuncao("dtFim").Value
            End If
        End If

        snpMovFuncao.Close()

    End Sub

    ''' <summary>
    ''' Makes sure the default employee row (matricula 9999990, contract 1) exists, inserting it
    ''' when missing, then loads it into the shared snpFuncionarioPadrao and shows it.
    ''' </summary>
    Private Sub LeituraFuncionarioPadrao()
        If Not supExisteSQL("SELECT cdmatricula FROM FuncionarioPadrao WHERE cdMatricula = 9999990 AND SqContrato = 1", 0, glbDatabaseEmpresaODBC) Then

            If Not InsereFuncionarioPadrao() Then Exit Sub
        End If

        If Not supCreateRecordset("SELECT * 
                        FROM FuncionarioPadrao 
                       WHERE cdMatricula = 9999990 
                         AND SqContrato  = 1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSomenteLeitura, glbPlataforma, snpFuncionarioPadrao) Then Exit Sub

        ' MostraDadosFuncionarioPadrao is not called when the insert fails, the query fails or no
        ' row is returned.
        If snpFuncionarioPadrao.EOF Then Exit Sub

        MostraDadosFuncionarioPadrao()
    End Sub

End Class
