' Handles the employee-record screen's lookup buttons, tab changes and the contest grid, plus
' small query helpers for that grid. Each lookup fills shared glb* globals (title, table, fields,
' headers, SQL, connection) and then calls supConsultaTabela or a similar routine, which leaves
' the picked key in glbItemSelect; the handler copies that key into the field and moves focus. The
' contest grid trgConcurso reads its rows from locArrayConcurso, and the Fetch, ButtonClick and
' RowDelete handlers all index that array by grid row. The private helpers each run one query
' against the company ODBC database, and ExisteFuncionarioNoConcurso chains
' ConcursoCargoPossuiFuncao and BuscarIDFuncaoCargo to build its final query.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.ComponentModel
Imports GP.Dominio

Partial Public Class clrRegistroEmpregado
	Inherits SUControlador

	''' <summary>
	''' Controls declared WithEvents so this class can handle their events; SSTab1_Click checks the
	''' Enabled state of the Frame fields before it moves focus into a tab.
	''' </summary>
	Public WithEvents Frame6 As ISUFrame
	Public WithEvents trgConcurso As ISUGrid
	Public WithEvents MskCdEscalaRepouso As ISUMask
	Public WithEvents mskCdEscalaTrabalho As ISUMask
	Public WithEvents lstDadosPessoa As ISUListBox
	Public WithEvents mskcdTipoCargoEmprego As ISUMask
	Public WithEvents mskcdSituacaoContrato As ISUMask
	Public WithEvents Frame2 As ISUFrame
	Public WithEvents trgFundoPrevidencia As ISUGrid
	Public WithEvents Frame3 As ISUFrame
	Public WithEvents Frame4 As ISUFrame
	Public WithEvents TxtDsDescansoRemunerado As ISUMask
	Public WithEvents Frame5 As ISUFrame
	Public WithEvents TxtPcInsalubridade As ISUMask
	Public WithEvents txtAnosAposent As ISUMask
	Public WithEvents mskCdSindicato As ISUMask
	Public WithEvents trgBancos As ISUGrid
	Public WithEvents Frame7 As ISUFrame
	''' <summary>
	''' SSTab1_Click shows this button on each tab change and hides it only when tab 10 is selected.
	''' </summary>
	Public WithEvents BotaoGambiarraTabAssist As ISUCommandButton

	''' <summary>
	''' Work-schedule lookup. Every glb* setting must be assigned before supConsultaTabela runs,
	''' because the lookup reads them from those globals. The hourglass pointer set here is not
	''' reset in this routine.
	''' </summary>
	Public Sub mskCdEscalaTrabalho_ButtonClick()

    Try
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        glbTituloConsulta = "Escala de Trabalho"
        glbNomeTabela = "Escala"
        ' glbCampo, glbNomeColunas and glbTamanhoColunas are space-separated lists that line up by
        ' position: six fields, six headers and six widths (10 30 20 20 20 20), so adding a column
        ' means extending all three.
        glbCampo = "[cdEscala] [DsEscala] [NrHorasDia] [nrHorasNoturnasDia] [nrHorasExcedeDia] [nrHorasExcedeNoturnasDia]"
        glbNomeColunas = "[Código] [Descrição] [Horas Dia] [Horas Noturna Dia] [Horas Exc. Dia] [Horas Noturnas Dia] "
        glbTamanhoColunas = "10 30 20 20 20 20"
        glbRetorno = "CdEscala"
        ' The #...# date literal filters on a fixed dtEscala value; only schedules stored with
        ' exactly that date appear in the list.
        glbSQL = "SELECT * " & vbNewLine & _
                 "                        FROM Escala " & vbNewLine & _
                 "                       WHERE dtEscala = #01/01/1900#"
        glbNomeDatabase = ""

        ' Runs the lookup through the company database's ODBC connect string, with glbNomeDatabase
        ' cleared just before.
        glbConnect = glbDatabaseEmpresaODBC.Connect

        supConsultaTabela("", Nothing)

        ' An empty glbItemSelect means nothing was picked. Focus returns to the field either way,
        ' but TAB is sent only after a pick, so focus moves past the newly filled field.
        If (glbItemSelect <> "") Then
            mskCdEscalaTrabalho.Text = glbItemSelect
            ' LeituraEscala runs with glfX set to "Trabalho" and with the new code already in the
            ' mask.
            glfX = "Trabalho"
            LeituraEscala()
            supVoltaCampo(mskCdEscalaTrabalho)
            SendKeys("{TAB}", False)
        Else
            supVoltaCampo(mskCdEscalaTrabalho)
        End If

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try

End Sub
    ''' <summary>
    ''' Salary-structure lookup. The base SELECT lists all structures. If the user agrees to link it
    ''' to the job (cargo), a join on CargoSalarioFaixa is appended, and a GROUP BY/ORDER BY always
    ''' closes the statement.
    ''' </summary>
    Public Sub mskcdEstruturaSalarial_ButtonClick()

        Try
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Estrutura Salarial"
            glbNomeTabela = "SalarioEstrutura"
            glbCampo = "SalarioEstrutura.cdEstruturaSalarial dsEstruturaSalarial"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdEstruturaSalarial"
            glbSQL = "SELECT SalarioEstrutura.cdEstruturaSalarial,SalarioEstrutura.dsEstruturaSalarial " & vbNewLine & _
              "                        FROM SalarioEstrutura"


            ' Only a Yes answer narrows the list. Any other answer leaves every structure in the
            ' table selectable.
            Select Case supFMsgBox("Vincular Estrutura Salarial ao Cargo?", vbQuestion + vbYesNo, 0)
                Case vbYes


                    ' When the job has a salary level, the INNER JOIN matches job, level and
                    ' structure. Otherwise a comma join with WHERE matches the job only. For
                    ' example, mask texts "12" and "3" give cdCargo = 12 AND nrNivelCargo = 3. Val
                    ' turns non-numeric text into 0.
                    If ExisteNivelSalarialCargo(mskCdCargo.Text, msknrNivelCargo.Text) Then

                        glbSQL = glbSQL & String.Format(" INNER JOIN  CargoSalarioFaixa ON  CargoSalarioFaixa.cdCargo            = {0}" & vbNewLine & _
                                                        "                                                              AND CargoSalarioFaixa.nrNivelCargo        = {1}" & vbNewLine & _
                                                        "                                                              AND CargoSalarioFaixa.cdEstruturaSalarial =  SalarioEstrutura.cdEstruturaSalarial ", Val(mskCdCargo.Text), Val(msknrNivelCargo.Text))
                    Else

                        glbSQL = glbSQL & String.Format(" ,CargoSalarioFaixa " & vbNewLine & _
                                                        "                                WHERE CargoSalarioFaixa.cdCargo            = {0}" & vbNewLine & _
                                                        "                                  AND SalarioEstrutura.cdEstruturaSalarial = CargoSalarioFaixa.cdEstruturaSalarial", Val(mskCdCargo.Text))

                    End If
            End Select

            ' GROUP BY collapses repeated structures when several CargoSalarioFaixa rows point to
            ' the same one. It is appended in all three branches, so every variant ends the same
            ' way.
            glbSQL = glbSQL & " GROUP BY SalarioEstrutura.cdEstruturaSalarial, SalarioEstrutura.dsEstruturaSalarial " & vbNewLine & _
                              "                        ORDER BY SalarioEstrutura.dsEstruturaSalarial"

            supConsultaTabela("", Nothing)

            If (glbItemSelect <> "") Then
                mskcdEstruturaSalarial.Text = glbItemSelect
                ' The description comes from a separate BuscaDescricao lookup by code. Focus goes
                ' back to the field whether or not something was picked.
                mskcdEstruturaSalarial.Description = BuscaDescricao("SalarioEstrutura", mskcdEstruturaSalarial.Text, "cdEstruturaSalarial", "dsEstruturaSalarial", "")
            End If
            supVoltaCampo(mskcdEstruturaSalarial)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Branch (Filial) lookup through the ConsultaTabela helper, which is given only the table
    ''' name.
    ''' </summary>
    Public Sub mskCdFilial_ButtonClick()
        Try

            ConsultaTabela("Filial", "")

            If (glbItemSelect <> "") Then
                mskCdFilial.Text = glbItemSelect
                mskCdFilial.Description = LeFilial()
                ' glfCdFilial keeps the numeric form of the chosen branch code. Val gives 0 for
                ' non-numeric text.
                glfCdFilial = Val(mskCdFilial.Text)
                supVoltaCampo(mskCdFilial)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskCdFilial)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

 
    ''' <summary>
    ''' Runs on each tab change. For the new tab index it sends focus to that tab's first field, but
    ''' only if focus is not already on one of that tab's listed controls and only if the tab's
    ''' frame or grid is enabled. This stops a click inside the tab from being overridden.
    ''' </summary>
    Public Sub SSTab1_Click(ByRef PreviousTab As Short)

        Try

            'habilitando o botão
            BotaoGambiarraTabAssist.Visible = True
            ' Lets pending UI messages, such as the button becoming visible and the tab redraw, be
            ' processed before focus is moved.
            VB6Methods.DoEvents6()
            ' lstDadosPessoa
            If SSTab1.Tab = 0 Then
                supVoltaCampo(lstDadosPessoa)
                ' mskDtAdmissao
            ElseIf SSTab1.Tab = 1 Then
                ' On tab 1, focus stays put when the user is already in the job-type or
                ' contract-situation mask; otherwise it goes to mskDtAdmissao.
                If Not (Form.ActiveControl6 Is mskcdTipoCargoEmprego Or Form.ActiveControl6 Is mskcdSituacaoContrato) Then
                    If Frame2.Enabled = True Then
                        supVoltaCampo(mskDtAdmissao)
                    End If
                End If
                ' chkExibeHistFundos
            ElseIf SSTab1.Tab = 2 Then
                ' On tab 2, focus stays on the fund-history checkbox or the fund grid; otherwise
                ' it goes to mskCdVinculoEmpregaticio.
                If Not (Form.ActiveControl6 Is chkExibeHistFundos Or _
                   Form.ActiveControl6 Is trgFundoPrevidencia) Then
                    If Frame3.Enabled = True Then
                        supVoltaCampo(mskCdVinculoEmpregaticio)
                    End If
                End If
                ' mskdataHistorico
            ElseIf SSTab1.Tab = 3 Then
                If Form.ActiveControl6 IsNot mskDataHistorico Then
                    If Frame4.Enabled = True Then
                        supVoltaCampo(mskCdCargo)
                    End If
                End If

            ElseIf SSTab1.Tab = 4 Then
                ' On tab 4, focus stays on the rest-schedule mask or the paid-rest field;
                ' otherwise it goes to mskCdFilial.
                If Not (Form.ActiveControl6 Is MskCdEscalaRepouso Or _
                    Form.ActiveControl6 Is TxtDsDescansoRemunerado) Then

                    If Frame5.Enabled = True Then
                        supVoltaCampo(mskCdFilial)
                    End If
                End If

                'txtAnosAposent
            ElseIf SSTab1.Tab = 5 Then
                If Not (Form.ActiveControl6 Is txtAnosAposent Or Form.ActiveControl6 Is TxtPcInsalubridade) Then
                    If Frame6.Enabled = True Then
                        supVoltaCampo(mskCdSindicato)
                    End If
                End If
                ' LINHAS BANCOS
            ElseIf SSTab1.Tab = 6 Then
                If Frame7.Enabled = True Then
                    supVoltaCampo(trgBancos)
                End If
                ' txtObsAposent
			ElseIf SSTab1.Tab = 7 Then
				' On tab 7, focus goes to mskDtAposentadoria unless it is already in
				' txtObsAposent, and only when Frame8 is enabled.
				If Form.ActiveControl6 IsNot txtObsAposent
					If Frame8.Enabled
						supVoltaCampo(mskDtAposentadoria)
					End If
				End If
			ElseIf SSTab1.Tab = 8 Then
                If trgConcurso.Enabled = True Then
                    supVoltaCampo(trgConcurso)
                End If

			ElseIf SSTab1.Tab = 9 Then
                ' Tab 9 is the only tab that moves focus without checking an enabled state or the
                ' current control.
                supVoltaCampo(trgIndicadorFuncional)

			ElseIf SSTab1.Tab = 10 Then
                'desabilitando o botão
                BotaoGambiarraTabAssist.Visible = False
                ' Tab 10 only re-focuses mskdtPrevistaTerminoEstagio, and only when that control
                ' already has focus.
                If Form.ActiveControl6 Is mskdtPrevistaTerminoEstagio Then
                    supVoltaCampo(mskdtPrevistaTerminoEstagio)
                End If

            End If

        ' Exibe o código e a mensagem do erro, e sai da rotina
        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Gives every bank-grid cell the same colours: foreground 0 and the fixed background constant,
    ''' whatever the cell status. Any error jumps to Erro, which falls straight through to End Sub,
    ''' so errors here are ignored silently.
    ''' </summary>
    Public Sub trgBancos_FetchAttributes(Status As SUGridCellStatusFlags, Split As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle)

        On Error GoTo Erro

        ' ReferenceRow is pointed at the row being drawn before the colour values are returned.
        trgBancos.ReferenceRow = Row

        FgColor = 0
        BgColor = &H80000018
Erro:

    End Sub
    ''' <summary>
    ''' Contest lookup limited to one contest type. The Short parameter is formatted directly into
    ''' the WHERE clause. Unlike the other lookups, this routine restores the default mouse pointer
    ''' itself.
    ''' </summary>
    Private Sub ConsultaConcurso(parCdTipoConcurso As Short)
        'consulta de concurso
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        glbNomeDatabase = ""

		glbConnect = glbDatabaseEmpresaODBC.Connect

        glbTituloConsulta = "Conurso"
        glbNomeTabela = "CONC_CONCURSO"
        glbCampo = "[cdNroAno] [dtPublicacao]"
        glbNomeColunas = "[Concurso] [Data de Publicação]"
        glbRetorno = "cdNroAno"
        glbSQL = String.Format("SELECT cdNroAno, dtPublicacao" & vbNewLine & _
                               "                     FROM CONC_CONCURSO " & vbNewLine & _
                               "                    WHERE cdTipoConcurso = {0}", parCdTipoConcurso)

        supConsultaTabela("", Nothing)

        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault ' Retorna o "Mouse Pointer" ao estado normal.
    End Sub
    ''' <summary>
    ''' The clicked column picks the lookup: 2 lists contests by type, 3 lists the contest's jobs, 5
    ''' lists functions of the row's job, and 7 lists registrations. Per trgConcurso_Fetch, these
    ''' columns hold the contest number, job, function and registration.
    ''' </summary>
    Public Sub trgConcurso_ButtonClick()
        Try

            Select Case trgConcurso.ColumnIndex

                Case 2

                    ' An empty type is replaced by "0" before it is used. With Option Strict Off
                    ' the string converts to Short when passed, so an empty type turns into WHERE
                    ' cdTipoConcurso = 0 instead of a failed conversion.
                    If Trim(locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso) = "" Then

                        locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso = "0"

                    End If

                    Call ConsultaConcurso(locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso)

                Case 3

                    If Trim(locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso) = "" Then

                        locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso = "0"

                    End If

                    Call Concurso.ConsultaTabelaConcurso("Cargos do Concurso", locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso, locArrayConcurso(trgConcurso.RowIndex).cdNroAno, "")

                Case 5
                    If Trim(locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso) = "" Then
                        locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso = "0"
                    End If

                    Call Concurso.ConsultaTabelaConcurso("Funções do Cargo do Concurso", locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso, locArrayConcurso(trgConcurso.RowIndex).cdNroAno, locArrayConcurso(trgConcurso.RowIndex).cdCargo)

                Case 7
                    Concurso.ConsultaTabelaConcurso("Concurso Inscrição", locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso, locArrayConcurso(trgConcurso.RowIndex).cdNroAno, locArrayConcurso(trgConcurso.RowIndex).cdCargo)

            End Select

            ' supTGItemSelect writes the picked value into the grid. glbItemSelect is then reset
            ' to Null6 so a later handler does not reuse this pick.
            If (glbItemSelect <> "") Then
                supTGItemSelect(trgConcurso)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes a contest grid row only if the Exclui button is enabled, the row's type is not a
    ''' single space, the contest exists, and the reference month (glbDtRef) is not later than the
    ''' contest's end month.
    ''' </summary>
    Public Sub trgConcurso_RowDelete(Row As Integer)

        Dim rsConcurso As DAORecordset

        On Error GoTo Erro

        If Not sbbButtonBar.Buttons("Exclui").Enabled Then Exit Sub

        ' Only a type that is exactly one space is treated as a placeholder row here.
        If locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso = " " Then Exit Sub

        ' Val turns the stored type text into a number for the query, while cdNroAno is inserted
        ' as stored, without quotes.
        If Not supCreateRecordset(String.Format("SELECT * " & vbNewLine & _
                                                "                             FROM CONC_Concurso" & vbNewLine & _
                                                "                            WHERE cdTipoConcurso = {0}" & vbNewLine & _
                                                "                              AND cdNroAno       = {1}",
                                                 Val(locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso), locArrayConcurso(trgConcurso.RowIndex).cdNroAno), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirSomenteLeitura, SULibrary.modSUSQL.glbPlataforma, rsConcurso) Then

            ' If the query fails or returns no row, the handler exits without deleting, so a row
            ' is removed only when its contest is found.
            Exit Sub
        Else

            If rsConcurso.EOF Then Exit Sub

            ' The extension date takes precedence. The validity date is checked only when
            ' dtProrrogacao is not a date. Both checks compare fixed-width "yyyymm" strings, so
            ' text order matches month order, and a reference month later than the limit month
            ' blocks the delete.
            If VB6Methods.IsDate6(rsConcurso("dtProrrogacao").Value) Then

                If VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) > VB6Methods.Format6(rsConcurso("dtProrrogacao").Value, "yyyymm", 0, 0) Then
                    supSMsgBox("Concurso com data de prorrogação menor que a data de competência.", vbExclamation)
                    Exit Sub

                End If
            ElseIf VB6Methods.IsDate6(rsConcurso("dtValidade").Value) Then

                If VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) > VB6Methods.Format6(rsConcurso("dtValidade").Value, "yyyymm", 0, 0) Then
                    supSMsgBox("Concurso com data de validade menor que a data de competência.", vbExclamation)
                    Exit Sub

                End If

            End If

            rsConcurso.Close()

        End If

        ' ExcluilinhaConcurso carries out the removal once every check has passed.
        Call ExcluilinhaConcurso()


        Exit Sub

Erro:

        supTrataErro(Err, Nothing)


    End Sub
    ''' <summary>
    ''' Supplies each contest-grid cell's text from locArrayConcurso by row and column (1 to 8). For
    ''' any other column the value argument is left as the caller passed it.
    ''' </summary>
    Public Sub trgConcurso_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgConcurso.Fetch
        Try
            Select Case Col

                Case 1
                    value = locArrayConcurso(Row).cdTipoConcurso
                Case 2
                    value = locArrayConcurso(Row).cdNroAno
                Case 3
                    value = locArrayConcurso(Row).cdCargo
                Case 4
                    value = locArrayConcurso(Row).dsCargo
                Case 5
                    value = locArrayConcurso(Row).cdFuncao
                Case 6
                    value = locArrayConcurso(Row).dsFuncao
                Case 7
                    value = locArrayConcurso(Row).cdInscricao
                Case 8
                    value = locArrayConcurso(Row).dtInclusao


            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Adding a row is delegated entirely to IncluiNovaLinhaConcurso; the Row argument is not used.
    ''' </summary>
    Public Sub trgConcurso_RowInsert(ByVal Row As Integer)

        Try

            '*************************************************************************
            ' Inclui uma nova linha.
            '*************************************************************************

            ''	habilitando inserção de linhas
            Call IncluiNovaLinhaConcurso()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Returns the function's description for a job and function code, or "" when the query fails
    ''' or finds no row. The function code is put in double quotes after supDuplicaAspas doubles any
    ''' embedded quote, so ab"c is sent as "ab""c".
    ''' </summary>
    Private Function BuscarDsFuncao(parCdCargo As Short, parCdFuncao As String) As String

        ''	Funções para a Substitução de Cargo
        Dim rs As VBLibrary.DAORecordset


        BuscarDsFuncao = ""

        If Not supConsultaSQL(String.Format("SELECT dsFuncao " & vbNewLine & _
                                            "                                   FROM CARGOFUNCAO" & vbNewLine & _
                                            "                                  WHERE cdCargo  = {0}" & vbNewLine & _
                                            "                                    AND cdFuncao = ""{1}""", parCdCargo, supDuplicaAspas(parCdFuncao)), 0, glbDatabaseEmpresaODBC, rs) Then
            Exit Function
        Else
            If Not rs.EOF Then
                BuscarDsFuncao = rs("dsFuncao").Value
            End If

            rs.Close()

        End If

    End Function
    ''' <summary>
    ''' Loads the job description by code through clsContainer and returns the DsCargo field as a
    ''' string. The code is concatenated into the SQL.
    ''' </summary>
    Private Function BuscarDsCargo(parCdCargo As Short) As String
		Dim consulta As String
		Dim rs As clsContainer
        ''	busca Descrição do Cargo

        consulta = " SELECT DsCargo " & vbNewLine & _
                    "                                FROM CARGO " & vbNewLine & _
                    "                               WHERE cdCargo = " & parCdCargo
        rs = New clsContainer
        rs.LoadFromSQL(consulta, glbDatabaseEmpresaODBC, 0, False)
        Return rs.Fields("DsCargo").AsString

    End Function
    ''' <summary>
    ''' A branch counts as active when its DT_DESATIVACAO is null. The result is True whenever the
    ''' query returns at least one row.
    ''' </summary>
    Private Function VerificaSeEstaFilialAtiva(parcdFilial As Integer) As Boolean

		Dim consulta As String
		Dim rs As clsContainer

		consulta = String.Format(" SELECT 1 " & vbNewLine & _
					"                                 FROM FILIAL " & vbNewLine & _
					"                                WHERE DT_DESATIVACAO IS NULL " & vbNewLine & _
					"                                  AND cdFilial       =  {0}", parcdFilial)

		rs = New clsContainer
		rs.LoadFromSQL(consulta, glbDatabaseEmpresaODBC, 0, False)
		Return Not rs.EOF


    End Function

    ''' <summary>
    ''' Looks up the registration code of the current person in a contest's ranking, matching on the
    ''' CPF from snpPessoa plus contest year, type and job. cdNroAno is inserted without quotes, so
    ''' it must be numeric text.
    ''' </summary>
    Private Function BuscarNroInscricao(parCdTipoConcurso As Short, parCdNroAno As String, parCdCargo As Short) As String

		Dim consulta As String
        Dim rs As clsContainer

        rs = New clsContainer()

        consulta = String.Format(" SELECT cdInscricao " & vbNewLine & _
                                 "                                 FROM CONC_CLASSIFICACAO" & vbNewLine & _
                                 "                                WHERE nrCPF          = {0}" & vbNewLine & _
                                 "                                  AND cdNroAno       = {1}" & vbNewLine & _
                                 "                                  AND cdTipoConcurso = {2}" & vbNewLine & _
                                 "                                  AND cdCargo        = {3}",
                                 snpPessoa("nrCPF").Value,
                                 parCdNroAno,
                                 parCdTipoConcurso,
                                 parCdCargo)

        rs.LoadFromSQL(consulta, glbDatabaseEmpresaODBC, 0, False)
        Return rs.Fields("cdInscricao").AsString

    End Function
    ''' <summary>
    ''' Returns the CARGOFUNCAO ID for a job and function code as a Short, or 0 when the query fails
    ''' or finds no row.
    ''' </summary>
    Private Function BuscarIdCargoFuncao(parCdCargo As Short, parCdFuncao As String) As Short
        ''	Funções para a Substitução de Cargo
        Dim rs As VBLibrary.DAORecordset


        BuscarIdCargoFuncao = 0

        If supConsultaSQL(String.Format("SELECT ID " & vbNewLine & _
                                        "                                   FROM CARGOFUNCAO" & vbNewLine & _
                                        "                                  WHERE cdCargo  = {0} " & vbNewLine & _
                                        "                                    AND cdFuncao = ""{1}""",
                                         parCdCargo, supDuplicaAspas(parCdFuncao)),
                                         0, glbDatabaseEmpresaODBC, rs) Then
            If Not rs.EOF Then
                BuscarIdCargoFuncao = rs("ID").Value
            End If
        End If

    End Function
    ''' <summary>
    ''' Tells whether the current person (snpPessoa's CPF) is ranked for the given contest job. If
    ''' that job has functions and a function code is given, both the ranking join and the
    ''' CONC_CARGO filter also match that function's ID.
    ''' </summary>
    Private Function ExisteFuncionarioNoConcurso(parCdTipoConcurso As Short, parCdNroAno As String, parCdCargo As Short, parFuncao As String) As Boolean

        Dim consulta As String
        Dim rs As VBLibrary.DAORecordset
        Dim ExisteCargoComFuncao As Boolean
        Dim IDCargoFuncao As Double

        IDCargoFuncao = 0

        ' When the contest job has no function rows, IDCargoFuncao stays 0 and both function
        ' filters below are left out.
        ExisteCargoComFuncao = ConcursoCargoPossuiFuncao(parCdTipoConcurso, parCdNroAno, parCdCargo)

        ExisteFuncionarioNoConcurso = False

        If ExisteCargoComFuncao And Trim(parFuncao) <> "" Then

            ' BuscarIDFuncaoCargo returns 0 for an unknown function, so the query then falls back
            ' to matching on the job alone.
            IDCargoFuncao = BuscarIDFuncaoCargo(parCdCargo, parFuncao)

        End If

        ' The ON clause opened here with "(" is closed by the text appended after it. The optional
        ' function filter has to go between them to stay inside the join condition.
        consulta = "SELECT CONC_CARGO.cdCargo " & vbNewLine & _
                    "                    FROM CONC_CARGO" & vbNewLine & _
                    "                       INNER JOIN CONC_CLASSIFICACAO class ON (class.nrCPF = " & snpPessoa("nrCPF").Value

        If (IDCargoFuncao > 0) Then
            consulta = consulta & "                                 AND class.ID_CARGOFUNCAO = " & IDCargoFuncao
        End If

        ' The join ties the ranking row to CONC_CARGO on job, type and year. The WHERE clause then
        ' fixes those same three values from the parameters. For example, type 1, year 2 and job
        ' 12 with function ID 40 also add "class.ID_CARGOFUNCAO = 40" and
        ' "CONC_CARGO.ID_CARGOFUNCAO = 40".
        consulta = consulta & String.Format("                                    AND class.cdCargo        = CONC_CARGO.cdCargo " & vbNewLine & _
                                            "                                                        AND class.cdTipoConcurso = CONC_CARGO.cdTipoConcurso" & vbNewLine & _
                                            "                                                        AND class.cdNroAno       = CONC_CARGO.cdNroAno)" & vbNewLine & _
                                            "                   WHERE CONC_CARGO.cdTipoConcurso = {0}" & vbNewLine & _
                                            "                     AND CONC_CARGO.cdNroAno       = {1}" & vbNewLine & _
                                            "                     AND CONC_CARGO.cdCargo        = {2}",
                                            parCdTipoConcurso, parCdNroAno, parCdCargo)

        If (IDCargoFuncao > 0) Then
            consulta = consulta & " AND CONC_CARGO.ID_CARGOFUNCAO = " & IDCargoFuncao
        End If

        If Not supConsultaSQL(consulta, 0, glbDatabaseEmpresaODBC, rs) Then
            ExisteFuncionarioNoConcurso = False
        Else
            If rs.EOF Then


                ExisteFuncionarioNoConcurso = False
            Else
                ' The result is True only when a row comes back and its cdCargo equals parCdCargo.
                ' A failed query or an empty result gives False.
                If rs("cdCargo").Value <> parCdCargo Then

                    ExisteFuncionarioNoConcurso = False
                Else
                    ExisteFuncionarioNoConcurso = True

                End If

            End If

        End If


    End Function
    ''' <summary>
    ''' True when CONC_CARGO has a row for this contest type, year and job whose ID_CARGOFUNCAO is
    ''' not null, meaning the contest job is split by function. A failed query or no row gives
    ''' False.
    ''' </summary>
    Private Function ConcursoCargoPossuiFuncao(parTipo As Short, parNroAno As String, parCargo As Short) As Boolean

        Dim rs As VBLibrary.DAORecordset
        ConcursoCargoPossuiFuncao = False

        If Not supConsultaSQL(String.Format("SELECT CONC_CARGO.cdCargo " & vbNewLine & _
                                                "                                   FROM CONC_CARGO" & vbNewLine & _
                                                "                                  WHERE CONC_CARGO.cdTipoConcurso = {0}" & vbNewLine & _
                                                "                                    AND CONC_CARGO.cdNroAno       = {1}" & vbNewLine & _
                                                "                                    AND CONC_CARGO.cdCargo        = {2}" & vbNewLine & _
                                                "                                    AND CONC_CARGO.ID_CARGOFUNCAO IS NOT NULL",
                                                parTipo, parNroAno, parCargo),
                                                0, glbDatabaseEmpresaODBC, rs) Then
            ConcursoCargoPossuiFuncao = False
        Else
            If Not rs.EOF Then
                If rs("cdCargo").Value = parCargo Then
                    ConcursoCargoPossuiFuncao = True

                End If
            End If
            rs.Close()
        End If
    End Function
    ''' <summary>
    ''' Same lookup as BuscarIdCargoFuncao, but the result is an Integer and the recordset is
    ''' closed. cdCargo arrives as a string and is inserted without quotes into a numeric
    ''' comparison.
    ''' </summary>
    Private Function BuscarIDFuncaoCargo(cdCargo As String, cdFuncao As String) As Integer

        ''	Busca o ID da Função do Cargo

        Dim rs As VBLibrary.DAORecordset

        BuscarIDFuncaoCargo = 0

        If supConsultaSQL(String.Format("SELECT ID " & vbNewLine & _
                                        "                                   FROM CARGOFUNCAO" & vbNewLine & _
                                        "                                  WHERE cdCargo  = {0}" & vbNewLine & _
                                        "                                    AND cdFuncao = ""{1}""",
                                        cdCargo, supDuplicaAspas(cdFuncao)),
                                        0, glbDatabaseEmpresaODBC, rs) Then
            If Not rs.EOF Then
                BuscarIDFuncaoCargo = rs("ID").Value
            End If

            rs.Close()

        End If

    End Function

End Class
