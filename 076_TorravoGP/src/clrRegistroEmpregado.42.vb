' Keeps an employee's vacation acquisition periods in step with the form, queues eSocial layout
' records, responds to employee selection and tab events, and checks whether an employee is away
' on a given date. VerificaPeriodoFerias reads the settings for the vacation type. It then either
' adjusts the matching PeriodoAquisicao row (suspension dates, end date and the employee's base
' dates) or jumps to inserting a new numbered period. The eSocial helpers share layout objects
' that are created on first use and held in class fields, so every include and delete for one
' layout goes to the same instance. Selection events lead to CarregarPessoaOuFuncionario, which
' reads the person before the employee, while VerificaSaidas runs leave, vacation, absence and
' CIPA checks in a fixed order and returns one message or an empty string.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Reports its result only through PGravouOk, which is set to True at the start and to False
    ''' whenever a query or statement fails. Every statement is built by concatenating form values,
    ''' with dates written as #mm/dd/yyyy# literals, the month-first form of the Access/Jet SQL
    ''' dialect.
    ''' </summary>
    Private Sub VerificaPeriodoFerias(ByRef PGravouOk As Object)
        Dim RcTemp2 As DAORecordset = Nothing
        Dim RcPeriodo As DAORecordset = Nothing
        Dim cmd As String
        Dim Rctotal As DAORecordset = Nothing
        PGravouOk = True

        ' Loads the acquisition months, vacation days and bonus days for the type in
        ' mskCdTipoFerias. Only the current row of Rctotal, the first by SqAusencia, is read
        ' later, both by the update branch and by the insert.
        cmd = "SELECT QtMesesAquisicao, QtDiasFerias, QtDiasAbono " & vbCrLf &
              "                         FROM InstalacaoFerias, InstalacaoAusenciaFerias" & vbCrLf &
              "                        WHERE InstalacaoFerias.CdTipoFerias         = " & Val(mskCdTipoFerias.Text) & "" & vbCrLf &
              "                          AND InstalacaoAusenciaFerias.CdTipoFerias = " & Val(mskCdTipoFerias.FormattedText) & "" & vbCrLf &
              "                     ORDER BY SqAusencia"

        If Not supCreateRecordset(cmd, ModoAbertura.Leitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, Rctotal) Then
            PGravouOk = False
            Exit Sub
        End If

        ' Lists this contract's acquisition periods. When the last-enjoyed-vacation field holds a
        ' valid date, periods that start before it are left out. Only the row the recordset is
        ' positioned on is examined below.
        cmd = "SELECT * " & vbCrLf &
              "                     FROM PeriodoAquisicao" & vbCrLf &
              "                    WHERE cdMatricula = " & glfcdMatricula & "" & vbCrLf &
              "                      AND sqContrato  = " & Val(mskSqContrato.Text)
        If VB6Methods.IsDate6(mskDtUltPerFerGoz.Text) Then
            cmd = cmd & " and DtInicioPeriodo >= #" & VB6Methods.Format6(mskDtUltPerFerGoz.Text, "mm/dd/yyyy") & "#"
        End If
        If Not supCreateRecordset(cmd, ModoAbertura.Leitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, RcPeriodo) Then
            PGravouOk = False
            Rctotal.Close()
            Exit Sub
        End If

        ' There are four outcomes. With no period and the vacation box checked, a new period is
        ' created; with no period and the box unchecked, nothing is done. An existing period has
        ' its suspension cleared or set, or, when a suspension does not match this month's
        ' anniversary, a new period is generated.
        If RcPeriodo.EOF() Then
            If chkInFerias.Value Then
                'NENHUM PERIODO ENCONTRADO E FUNCIONARIO ESTA EM FERIAS
                GoTo GeraNovoPeriodo
            End If
        Else
            If chkInFerias.Value Then
                'FUNCIONARIO EM FERIAS
                If VB6Methods.IsDate6(RcPeriodo("DtInicioSuspensao").Value) Then
                    ' The anniversary date is the period start moved forward by the number of
                    ' month boundaries between that start and glbDtRef. For example, start
                    ' 15/03/2023 and reference 01/07/2024 give 16 months, which is 15/07/2024. The
                    ' suspension is lifted only when this date equals the stored suspension start.
                    If VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", VB6VariantMethods.DateDiff6("m", RcPeriodo("dtInicioPeriodo").Value, glbDtRef), RcPeriodo("dtInicioPeriodo").Value), "dd/mm/yyyy") = VB6Methods.Format6(RcPeriodo("DtInicioSuspensao").Value, "dd/mm/yyyy") Then
                        ' Restores the period end to start plus qtMesesAquisicao months minus one
                        ' day, so 15/03/2023 with 12 months gives 14/03/2024. The WHERE clause
                        ' picks the period that contains the last day of the reference month;
                        ' glbDtRef 01/07/2024 gives 31/07/2024.
                        cmd = "UPDATE PeriodoAquisicao " & vbCrLf &
                              "                                      SET dtInicioSuspensao = NULL" & vbCrLf &
                              "                                          ,dtFimSuspensao   = NULL" & vbCrLf &
                              "                                          ,dtFimPeriodo     = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", Rctotal("qtMesesAquisicao").Value, RcPeriodo("dtInicioPeriodo").Value)), "mm/dd/yyyy") & "#" & vbCrLf &
                              "                                    WHERE cdMatricula = " & glfcdMatricula & "" & vbCrLf &
                              "                                      AND sqContrato  = " & Val(mskSqContrato.Text) & "" & vbCrLf &
                              "                                      AND #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "#" & vbCrLf &
                              "                         BETWEEN DtInicioPeriodo AND DtFimPeriodo"
                        ' Update statements also run through supCreateRecordset. A False return
                        ' closes both open recordsets before the method leaves.
                        If Not supCreateRecordset(cmd, ModoAbertura.Leitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) Then
                            PGravouOk = False
                            Rctotal.Close()
                            RcPeriodo.Close()
                            Exit Sub
                        End If
                    Else
                        ' A suspension start exists but is not this month's anniversary, so a new
                        ' period is built from the form's date instead.
                        GoTo GeraNovoPeriodo
                    End If
                End If
            Else
                'FUNCIONARIO FORA DE FERIAS
                If Not VB6Methods.IsDate6(RcPeriodo("DtInicioSuspensao").Value) Then
                    ' An employee off vacation with no suspension yet has the period frozen at
                    ' this month's anniversary: suspension start, suspension end and period end
                    ' all receive the same computed date.
                    cmd = "UPDATE PeriodoAquisicao " & vbCrLf &
                          "                                 SET dtInicioSuspensao = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", VB6VariantMethods.DateDiff6("m", RcPeriodo("dtInicioPeriodo").Value, glbDtRef), RcPeriodo("dtInicioPeriodo").Value), "mm/dd/yyyy") & "#" & vbCrLf &
                          "                                     ,dtFimSuspensao   = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", VB6VariantMethods.DateDiff6("m", RcPeriodo("dtInicioPeriodo").Value, glbDtRef), RcPeriodo("dtInicioPeriodo").Value), "mm/dd/yyyy") & "#" & vbCrLf &
                          "                                     ,dtFimPeriodo     = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", VB6VariantMethods.DateDiff6("m", RcPeriodo("dtInicioPeriodo").Value, glbDtRef), RcPeriodo("dtInicioPeriodo").Value), "mm/dd/yyyy") & "#" & vbCrLf &
                          "                               WHERE cdMatricula = " & glfcdMatricula & "" & vbCrLf &
                          "                                 AND sqContrato  = " & Val(mskSqContrato.Text) & "" & vbCrLf &
                          "                                 AND #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "#" & vbCrLf &
                          "                             BETWEEN DtInicioPeriodo AND DtFimPeriodo"
                    If Not supCreateRecordset(cmd, ModoAbertura.Leitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) Then
                        PGravouOk = False
                        Rctotal.Close()
                        RcPeriodo.Close()
                        Exit Sub
                    End If

                    ' Moves the employee's DtBaseAqFerias and DtUltPerFerGoz to that same
                    ' anniversary date, so Funcionario matches the period just frozen.
                    cmd = "UPDATE Funcionario " & vbCrLf &
                          "                                  SET DtBaseAqFerias  = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", VB6VariantMethods.DateDiff6("m", RcPeriodo("dtInicioPeriodo").Value, glbDtRef), RcPeriodo("dtInicioPeriodo").Value), "mm/dd/yyyy") & "#" & vbCrLf &
                          "                                      ,DtUltPerFerGoz = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", VB6VariantMethods.DateDiff6("m", RcPeriodo("dtInicioPeriodo").Value, glbDtRef), RcPeriodo("dtInicioPeriodo").Value), "mm/dd/yyyy") & "#" & vbCrLf &
                          "                               WHERE  CdMatricula = " & glfcdMatricula & "" & vbCrLf &
                          "                                 AND SqContrato   = " & glfSqcontrato

                    If Not supCreateRecordset(cmd, ModoAbertura.Leitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) Then
                        PGravouOk = False
                        Rctotal.Close()
                        RcPeriodo.Close()
                        Exit Sub
                    End If

                End If
            End If
        End If

        ' This is the normal exit for every path that does not jump to GeraNovoPeriodo; the label
        ' below is reached only through GoTo.
        RcPeriodo.Close()
        Rctotal.Close()
        Exit Sub

GeraNovoPeriodo:

        ' Prevents a duplicate. If a period already starts exactly on the form's last-enjoyed
        ' date, nothing is inserted and PGravouOk stays True.
        cmd = "SELECT * " & vbCrLf &
              "                     FROM PeriodoAquisicao" & vbCrLf &
              "                    WHERE cdMatricula     =  " & glfcdMatricula & "" & vbCrLf &
              "                      AND sqContrato      =  " & Val(mskSqContrato.Text) & "" & vbCrLf &
              "                      AND DtInicioPeriodo = #" & VB6Methods.Format6(mskDtUltPerFerGoz.Text, "mm/dd/yyyy") & "#"

        If Not supCreateRecordset(cmd, ModoAbertura.Leitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, RcTemp2) Then
            PGravouOk = False
            Exit Sub
        End If

        If RcTemp2.EOF = False Then
            RcTemp2.Close()
            Exit Sub
        Else
            RcTemp2.Close()
        End If


        ' Reads the periods in start-date order so that the last row holds the number the new
        ' period must follow.
        cmd = "SELECT * " & vbCrLf &
             "                     FROM PeriodoAquisicao " & vbCrLf &
             "                    WHERE cdMatricula = " & glfcdMatricula & "" & vbCrLf &
             "                      AND sqContrato  = " & Val(mskSqContrato.Text) & "" & vbCrLf &
             "                 ORDER BY DtInicioPeriodo"

        If Not supCreateRecordset(cmd, ModoAbertura.Leitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, RcPeriodo) Then
            PGravouOk = False
            Exit Sub
        End If

        ' Stays at 0 when the contract has no periods, so the first inserted period is number 1;
        ' otherwise it is the last number plus one, so 3 becomes 4.
        Dim VgSqPeriodoFerias As Short
        If RcPeriodo.EOF() = False Then
            RcPeriodo.MoveLast()
            VgSqPeriodoFerias = RcPeriodo("NrPeriodo").Value
        End If

        VgSqPeriodoFerias = VgSqPeriodoFerias + 1

        ' The period starts at the form's last-enjoyed date and ends that many acquisition months
        ' later minus a day, so 10/02/2024 with 12 months ends 09/02/2025. Acquired days are
        ' QtDiasFerias only when the end month, compared as zero-padded yyyy/mm text, is not after
        ' the reference month. Ending 2025/02 gives the full days for reference 2025/03 and 0 for
        ' 2025/01. Entitlements and balances copy the settings row, and the eleven counters that
        ' follow start at zero.
        cmd = String.Format("INSERT INTO PeriodoAquisicao " & vbCrLf &
              "                       (" & vbCrLf &
              "                          CdMatricula" & vbCrLf &
              "                          ,sqContrato" & vbCrLf &
              "                          ,nrPeriodo" & vbCrLf &
              "                          ,dtInicioPeriodo" & vbCrLf &
              "                          ,dtFimPeriodo" & vbCrLf &
              "                          ,NrDiasAdquiridos" & vbCrLf &
              "                          ,NrDiasFeriasDireito" & vbCrLf &
              "                          ,NrDiasAbonoDireito" & vbCrLf &
              "                          ,NrDiasSaldoFeriasPeriodo" & vbCrLf &
              "                          ,NrDiasSaldoAbonoPeriodo" & vbCrLf &
              "                          ,NrDiasSaldoAquisicao" & vbCrLf &
              "                          ,NrDiasAusencia" & vbCrLf &
              "                          ,NrDiasPerdeAusencia" & vbCrLf &
              "                          ,NrDiasAfastamento" & vbCrLf &
              "                          ,NrDiasPerdeAfastamento" & vbCrLf &
              "                          ,NrDiasFeriasCalculadas" & vbCrLf &
              "                          ,NrDiasAbonoCalculadas" & vbCrLf &
              "                          ,NrDiasFeriasProgramadas" & vbCrLf &
              "                          ,NrDiasAbonoProgramadas" & vbCrLf &
              "                          ,NrDiasAbonoAusencia" & vbCrLf &
              "                          ,NrDiasAbonoAfastamento" & vbCrLf &
              "                          ,cdTipoFerias" & vbCrLf &
              "                       )" & vbCrLf &
              "                 VALUES " & vbCrLf &
              "                       ( " & vbCrLf &
              "                            {0}  " & vbCrLf &
              "                          , {1}  " & vbCrLf &
              "                          , {2}  " & vbCrLf &
              "                          ,#{3}# " & vbCrLf &
              "                          ,#{4}#" & vbCrLf &
              "                          , {5}" & vbCrLf &
              "                          , {6} " & vbCrLf &
              "                          , {7} " & vbCrLf &
              "                          , {8} " & vbCrLf &
              "                          , {9} " & vbCrLf &
              "                          ,0" & vbCrLf &
              "                          ,0" & vbCrLf &
              "                          ,0" & vbCrLf &
              "                          ,0" & vbCrLf &
              "                          ,0" & vbCrLf &
              "                          ,0" & vbCrLf &
              "                          ,0" & vbCrLf &
              "                          ,0" & vbCrLf &
              "                          ,0" & vbCrLf &
              "                          ,0" & vbCrLf &
              "                          ,0" & vbCrLf &
              "                          ,{10}" & vbCrLf &
              "                       )",
              glfcdMatricula,
              Val(mskSqContrato.Text),
              VgSqPeriodoFerias,
              VB6Methods.Format6(mskDtUltPerFerGoz.Text, "mm/dd/yyyy"),
              VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", Rctotal("qtMesesAquisicao").Value, mskDtUltPerFerGoz.Text)), "mm/dd/yyyy"),
              SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(
                If(VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", Rctotal("qtMesesAquisicao").Value, mskDtUltPerFerGoz.Text)), "yyyy/mm") <= VB6Methods.Format6(glbDtRef, "yyyy/mm"), Rctotal("QtDiasFerias").Value, 0)),
              SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(Rctotal("QtDiasFerias").Value),
              SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(Rctotal("QtDiasAbono").Value),
              SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(Rctotal("QtDiasFerias").Value),
              SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(Rctotal("QtDiasAbono").Value),
              Val(mskCdTipoFerias.Text))

        ' Runs the INSERT. On failure the ordered period recordset is closed and PGravouOk becomes
        ' False.
        If Not supCreateRecordset(cmd, ModoAbertura.Leitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) Then
            PGravouOk = False
            RcPeriodo.Close()
            Exit Sub
        End If

        RcPeriodo.Close()

    End Sub

    ''' <summary>
    ''' Returns the text "null" when the code is empty or no Cargo row matches, and otherwise
    ''' returns the ID as text. Val turns a non-numeric code into 0 before the lookup.
    ''' </summary>
    Private Function RetornaIDCargo(ByVal parCdCargo As String) As String
        Dim rs As SULibrary.clsContainer
        Dim SQL As String

        SQL = ""
        rs = New SULibrary.clsContainer()
        RetornaIDCargo = "null"

        If parCdCargo = "" Then
            Exit Function
        End If

        SQL = "SELECT ID " & vbCrLf &
              "                        FROM Cargo " & vbCrLf &
              "                       WHERE cdCargo = " & Val(parCdCargo)

        Call rs.LoadFromSQL(SQL, glbDatabaseEmpresaODBC)
        If rs.EOF = False Then
            RetornaIDCargo = rs.get_FieldByName("ID").AsString
        End If

    End Function

    ''' <summary>
    ''' Creates the S2200 layout object on first use and keeps it in locFilaEsocial2200, so every
    ''' later include or delete for this layout reuses that one instance. The S2400 and S2306
    ''' getters below follow the same pattern.
    ''' </summary>
    Private Function ObterESocialFilaS2200() As clseSocialLayoutS2200
        If locFilaEsocial2200 Is Nothing Then
            locFilaEsocial2200 = New clseSocialLayoutS2200
        End If
        Return locFilaEsocial2200
    End Function
    Private Function ObterESocialFilaS2400() As clseSocialLayoutS2400
        If locFilaEsocial2400 Is Nothing Then
            locFilaEsocial2400 = New clseSocialLayoutS2400
        End If
        Return locFilaEsocial2400
    End Function

    Private Function ObterESocialFilaS2306() As clseSocialLayoutS2306
        If locFilaEsocial2306 Is Nothing Then
            locFilaEsocial2306 = New clseSocialLayoutS2306
        End If
        Return locFilaEsocial2306
    End Function

    ''' <summary>
    ''' The delete wrappers pass the contract key and the ehTrabalhadorSemVinculo flag to the
    ''' layout's Excluir. The include wrappers below pass only the key to Incluir.
    ''' </summary>
    Private Sub ExcluirFilaESocial(cdMatricula As Integer, sqContrato As Integer, ehTrabalhadorSemVinculo As Boolean)
        Call ObterESocialFilaS2200.Excluir(cdMatricula, sqContrato, ehTrabalhadorSemVinculo)
    End Sub
    Private Sub ExcluirFilaESocial2400(cdMatricula As Integer, sqContrato As Integer, ehTrabalhadorSemVinculo As Boolean)
        Call ObterESocialFilaS2400.Excluir(cdMatricula, sqContrato, ehTrabalhadorSemVinculo)
    End Sub

    Private Sub EnviarParaFilaEsocial(cdMatricula As Integer, sqContrato As Integer)
        Call ObterESocialFilaS2200.Incluir(cdMatricula, sqContrato)
    End Sub
    Private Sub EnviarParaFilaEsocial2400(cdMatricula As Integer, sqContrato As Integer)
        Call ObterESocialFilaS2400.Incluir(cdMatricula, sqContrato)
    End Sub

    Private Sub EnviarParaFilaEsocial2306(cdMatricula As Integer, sqContrato As Integer)
        Call ObterESocialFilaS2306.Incluir(cdMatricula, sqContrato)
    End Sub

    ''' <summary>
    ''' Hands the check for this contract to modeSocial.ehTrabalhadorSemVinculo and returns its
    ''' Boolean unchanged.
    ''' </summary>
    Private Function TrabalhadorSemVinculoESocial(cdMatricula As Integer, sqContrato As Integer) As Boolean
        TrabalhadorSemVinculoESocial = modeSocial.ehTrabalhadorSemVinculo(cdMatricula, sqContrato)
    End Function

    ''' <summary>
    ''' Enables editing on the selection control first and reads the person before the employee. It
    ''' locks the control again only when the selected matricula is above zero, so a person without
    ''' a matricula stays editable. Any exception goes to supTrataErro with Err.
    ''' </summary>
    Private Sub CarregarPessoaOuFuncionario()
        Try

            glfMensagemI = False

            SelecaoFuncionario.HabilitarAlterarDadosNosObjetos()

            glfcdpessoa = SelecaoFuncionario.Codigo

            'Leitura Pessoa
            LeituraPessoa()
            'Leitura Funcionário
            LerFuncionario()

            If Val(SelecaoFuncionario.Matricula) > 0 Then
                SelecaoFuncionario.DesabilitarAlterarDadosNosObjetos()
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As System.Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' A completed selection always reloads the form. A name-only selection reloads it only for a
    ''' person with no contract.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Me.CarregarPessoaOuFuncionario()
    End Sub

    Public Sub SelecaoFuncionario_AposSelecaoNome(ByVal sender As Object, ByVal e As EventArgs) Handles SelecaoFuncionario.AposSelecaoNome

        If SelecaoFuncionario.PessoaSemContrato = True Then
            Me.CarregarPessoaOuFuncionario()
        End If

    End Sub

    ''' <summary>
    ''' Builds glfcdMatricula by joining the numeric values of matricula and check digit as text.
    ''' For example, "001234" and "5" give "12345", because Val drops leading zeros. Matricula
    ''' 999999 also runs the default-employee handling. Cancel is set for any non-empty matricula
    ''' and left untouched when the field is empty.
    ''' </summary>
    Public Sub SelecaoFuncionario_MatriculaAntesLeave(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SelecaoFuncionario.MatriculaAntesLeave

        If mskCdMatricula.Text <> "" Then
            glfcdMatricula = Val(mskCdMatricula.Text) & Val(mskCdDigito.Text)
            If mskCdMatricula.Text = "999999" Then
                Call TrataFuncionarioPadrao()
            End If
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Cancels the tab change whenever ValidaTab rejects the current tab, which keeps the user on
    ''' that tab.
    ''' </summary>
    Public Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Me.Form, SSTab1) Then
                Cancel = True
            End If

        Catch excecao As System.Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Saves the motive code as it was when the field received focus in
    ''' glfMotivoEvolucaoSalarialEnter.
    ''' </summary>
    Public Sub mskCdMotivoAlteracao_Enter(ByVal sender As Object, ByVal e As EventArgs)
        glfMotivoEvolucaoSalarialEnter = mskCdMotivoAlteracao.Text
    End Sub


    Private Function TrazNrFichaFilial(ByVal PFilial As Object) As String

    End Function

    ''' <summary>
    ''' Returns an empty string when no check fires, and also when any of the first three queries
    ''' fails to open. Leave, vacation and absence are checked in that order, and the first two exit
    ''' on a hit. The absence and CIPA checks do not exit, so a later CIPA message replaces an
    ''' earlier one.
    ''' </summary>
    Private Function VerificaSaidas(ByVal PMat As Object, ByVal pseq As Object, ByVal PData As Object) As String
        Dim Rst As VBLibrary.DAORecordset = Nothing

        VerificaSaidas = ""
        ' Matches any leave not finished before PData: one with no end, one covering the date, or
        ' one ending on or after it. With PData 15/02, a leave from 01/01 to 31/01 does not match,
        ' while one from 01/03 to 31/03 does because its end falls after the date.
        If Not supCreateRecordset("SELECT * " & vbCrLf &
                  "                         FROM HistoricoAfastamento" & vbCrLf &
                  "                        WHERE (" & vbCrLf &
                  "                                 cdMatricula    = " & PMat & " " & vbCrLf &
                  "                                 AND sqContrato = " & Val(pseq) & vbCrLf &
                  "                              ) " & vbCrLf &
                  "                          AND (" & vbCrLf &
                  "                                 #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#" & vbCrLf &
                  "                                 BETWEEN dtinicioafastamento AND dtfimafastamento" & vbCrLf &
                  "                                      OR dtFimAfastamento IS NULL" & vbCrLf &
                  "                                      OR dtFimAfastamento >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#" & vbCrLf &
                  "                              )", ModoAbertura.Leitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                  TipoRecordset.Forward_only, glbPlataforma, Rst) Then
            Exit Function
        End If

        If Rst.EOF = False Then
            VerificaSaidas = "Funcionário afastado neste período."
            Rst.Close()
            Exit Function
        End If

        'FÉRIAS
        If Not supCreateRecordset("SELECT * " & vbCrLf &
             "                     FROM PeriodoConcessao  " & vbCrLf &
             "                    WHERE (" & vbCrLf &
             "                            cdMatricula    = " & PMat & " " & vbCrLf &
             "                            AND sqContrato = " & Val(pseq) & vbCrLf &
             "                          )" & vbCrLf &
             "                      AND (" & vbCrLf &
             "                            #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#" & vbCrLf &
             "                            BETWEEN dtInicioConcessao AND dtfimConcessao" & vbCrLf &
             "                                 OR dtFimConcessao >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#" & vbCrLf &
             "                          )", ModoAbertura.Leitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                  TipoRecordset.Forward_only, glbPlataforma, Rst) Then
            Exit Function
        End If

        If Rst.EOF = False Then
            VerificaSaidas = "Funcionário de férias neste período."
            Rst.Close()
            Exit Function
        End If

        'FALTAS
        If Not supCreateRecordset("SELECT * " & vbCrLf &
                 "                     FROM MovimentoFrequencia " & vbCrLf &
                 "                    WHERE (" & vbCrLf &
                 "                            cdMatricula    = " & PMat & " " & vbCrLf &
                 "                            AND sqContrato = " & Val(pseq) & vbCrLf &
                 "                          )" & vbCrLf &
                 "                      AND #" & VB6Methods.Format6(PData, "mm/dd/yyyy") & "#" & vbCrLf &
                 "                  BETWEEN dtinicio AND dtfim ", ModoAbertura.Leitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                 TipoRecordset.Forward_only, glbPlataforma, Rst) Then
            Exit Function
        End If

        If Rst.EOF = False Then
            VerificaSaidas = "Funcionário com falta neste período."
        End If

        'Compara Data término CIPA x Data Inicio CIPA
        If VB6Methods.IsDate6(mskdtInicioCipa.Text) And Not VB6Methods.IsDate6(mskdtFimCipa.Text) Then
            VerificaSaidas = "Funcionário Possui Início Cargo CIPA sem Data Fim!"
        End If

        'Se data de simulação estiver dentro do periodo de cipa -> Alerta de funcionario afastado por cipa
        If VB6Methods.IsDate6(mskdtInicioCipa.Text) Then
            ' The dates are compared as zero-padded yyyy/mm/dd text, which sorts in the same order
            ' as the dates themselves. A simulation date on or before the CIPA end gives the CIPA
            ' message; for example, 2024/05/10 against 2024/12/31 matches.
            If VB6Methods.Format6(PData, "yyyy/mm/dd") <= VB6Methods.Format6(mskdtFimCipa.Text, "yyyy/mm/dd") Then
                VerificaSaidas = "Funcionário possui Cargo CIPA."
            End If
        End If


        Rst.Close()
    End Function

End Class
