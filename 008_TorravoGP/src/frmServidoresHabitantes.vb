' Shows the company's inhabitant count, its number of active employees and the ratio between them,
' and can print these figures. Form_Load shows the "Empresa" button only when RolEmpresas has more
' than one row, then calls LerDados. LerDados opens the two recordset fields, fills the labels and
' derives the ratio. Pressing "Empresa" reruns the same query and LerDados. Printing reads the
' label captions back, so it outputs whatever LerDados last displayed, and Form_Unload closes both
' recordsets.
Imports VBLibrary
Imports SULibrary

Class frmServidoresHabitantes

    '<Descricao: Determinação das variáveis.
    Private snpEmpresa As DAORecordset
    ''' <summary>
    ''' Both recordsets are opened by LerDados, through the last argument of supCreateRecordset, and
    ''' closed in Form_Unload.
    ''' </summary>
    Private snpFuncionario As DAORecordset

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento

                Case "Empresa"

                    ' Only the "Empresa" event name is handled; any other button bar event falls
                    ' through the Select and is ignored.
                    Call cmdEmpresa_Click()

            End Select

        Catch exErro As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub cmdEmpresa_Click()

        Dim snpRolEmpresas As DAORecordset

        Try

            glbSQL = "Select * from RolEmpresas"
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TP_SNAPSHOT, glbPlataforma) Then

                ' The rows are read from the shared glbSnapShot, which is closed right after being
                ' cloned so that later queries can reuse it.
                snpRolEmpresas = glbSnapShot.Clone()
                glbSnapShot.Close()

                snpRolEmpresas.Close()

            End If

            ' LerDados runs whether or not the RolEmpresas query succeeded.
            Call LerDados()

        Catch exERRO As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '<OBS> PROCESSANDO ...

            If supInicializaRelatorio(159, "<@" & glbNomeEmpresa & "@>", Nothing) Then

                ' Only the odd columns are filled, each with a caption already set on screen, so
                ' the printed line matches the displayed values.
                glbColunas(1).dsTexto = LblNrServidores.Caption
                glbColunas(3).dsTexto = LblNrHabitantes.Caption
                glbColunas(5).dsTexto = lblResultado.Caption
                glbColunas(7).dsTexto = lblServidoresHabitantes.Caption
                Call supMontaImprimeLinhaDetalhe()

                Call supFinalizaRelatorio(Nothing)

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call supVoltaCampo(Me)

        Catch exERRO As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Load()

        Dim snpRolEmpresas As DAORecordset

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me)

            'Checa se existe mais de uma empresa configurada no SU.
            glbSQL = "Select * from RolEmpresas"
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TP_SNAPSHOT, glbPlataforma) Then

                snpRolEmpresas = glbSnapShot.Clone()
                glbSnapShot.Close()

                ' With one company or none, the button keeps its designed visibility.
                If snpRolEmpresas.RecordCount > 1 Then
                    sbbButtonBar.Buttons.Item("Empresa").Visible = True
                End If

                snpRolEmpresas.Close()

            End If

            Call LerDados()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch exERRO As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        ' Errors are ignored here so that unloading still finishes if LerDados exited before
        ' opening one of the recordsets.
        On Error Resume Next

        snpEmpresa.Close()
        snpFuncionario.Close()

        '<OBS> SAIR DO MODO DE CHAMADO EXTERNO.
        If glbChamadoIGcetil Then
            ' "%{F4}" is Alt+F4 in SendKeys syntax, which closes the active window when this form
            ' was opened by an external call.
            modRotinas.SendKeys("%{F4}", False)
        End If

    End Sub

    Private Sub LerDados()

        'Select da Empresa.
        glbSQL = "Select * from Empresa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_NAO_UPDATABLE, glbPlataforma, snpEmpresa) Then
            ' On a failed query the form closes itself, and the remaining labels stay unfilled.
            modRotinas.SendKeys("%{F4}", False)
            Exit Sub
        End If

        ' The code is padded to four digits, so code 7 with name X shows as "0007 - X".
        lblEmpresa.Caption = VB6Methods.Format6(snpEmpresa("cdEmpresa").Value, "0000", 0, 0) & " - " & snpEmpresa("nmEmpresa").Value

        LblNrHabitantes.Caption = VB6Methods.Format6(snpEmpresa("NrHabitantes").Value, "###,###,###", 0, 0)

        'Select de Funcionários.
        glbSQL = "SELECT Count(Pessoa.CdPessoa) AS nrServidores"
        glbSQL = glbSQL & " FROM Pessoa INNER JOIN Funcionario ON Pessoa.CdPessoa = Funcionario.CdPessoa"
        ' Only employees with no termination date are counted as active.
        glbSQL = glbSQL & " WHERE ((Funcionario.dtRescisao Is Null))"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_NAO_UPDATABLE, glbPlataforma, snpFuncionario) Then
            modRotinas.SendKeys("%{F4}", False)
            Exit Sub
        End If

        If snpFuncionario.EOF = False Then
            LblNrServidores.Caption = VB6Methods.Format6(snpFuncionario("Nrservidores").Value, "###,###,###", 0, 0)
            ' With zero employees the two ratio labels keep their previous captions.
            If Val(snpFuncionario("Nrservidores").Value) > 0 Then
                ' A zero inhabitant count is replaced by 1 to avoid dividing by zero. For example,
                ' 250 employees over 50,000 inhabitants gives 250 / 50000 * 100 = 0.5, shown as
                ' "0.5%", while the next line shows "0.005".
                lblServidoresHabitantes.Caption = VB6Methods.Format6(Val(snpFuncionario("Nrservidores").Value) / If(snpEmpresa("NrHabitantes").Value = 0, 1, snpEmpresa("NrHabitantes").Value) * 100, "0.0########", 0, 0) & "%"
                lblResultado.Caption = VB6Methods.Format6(Val(snpFuncionario("Nrservidores").Value) / If(snpEmpresa("NrHabitantes").Value = 0, 1, snpEmpresa("NrHabitantes").Value), "0.0########", 0, 0)
            End If
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
