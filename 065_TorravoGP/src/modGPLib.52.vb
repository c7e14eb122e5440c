' Resolves the name typed in an employee-name text box to a person, a registration and a contract,
' fills and locks the related form fields, and also supplies small lookups that read one column by
' numeric code. The name handler does not pass values as arguments: it shares module-level globals
' (glbCdPessoa, glbCdMatricula, glbSqContrato, glbnmFuncionario, GlbDarExitSub, GlbSnpFuncionario)
' with the Objeto_ routines it calls in sequence, so each step depends on what the step before
' left there. The lookups build their SQL in the shared glbSQL, return an empty string when no row
' matches, and close the recordset only when supCreateRecordset returned 0.
Imports GP.DAO
Imports GP.Dominio
Imports Torravo.GP.modComum.glbSigla
Imports VBLibrary
Imports VBLibrary.DAOConstants
Imports VBLibrary.VBRUN
Imports VBLibrary.Database
Imports VBLibrary.VB6Form
Imports VBLibrary.VB6Methods

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUUtil

Partial Module modGPLIB


    '************************************************************************************************
    Public Sub Objeto_TxtNmFuncionario(ByVal PForm As Object, PinDependente As Short, NomeForm As String)
        '************************************************************************************************

        On Error Resume Next

        ' Leaving the name field by clicking one of these buttons or the button bar skips the
        ' whole lookup. Under On Error Resume Next, a form without the control makes the
        ' comparison fail and execution resumes inside the Then block, so the Err.Number test
        ' stops a false exit; Err is reset before each test.
        If PForm.ActiveControl6 Is PForm.cmdBotaoConsultaContrato Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        Err.Number = 0

        If PForm.ActiveControl6 Is PForm.cmdBotaoConsultaMatricula Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        Err.Number = 0

        If PForm.ActiveControl6 Is PForm.cmdFuncionarioPrimeiro Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        Err.Number = 0

        If PForm.ActiveControl6 Is PForm.cmdFuncionarioAnterior Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        Err.Number = 0

        If PForm.ActiveControl6 Is PForm.cmdFuncionarioProximo Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        Err.Number = 0

        If PForm.ActiveControl6 Is PForm.cmdFuncionarioUltimo Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        Err.Number = 0

        If PForm.ActiveControl6 Is PForm.cmdBotaoConsultaPessoa Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        Err.Number = 0

        If PForm.ActiveControl6 Is PForm.cmdPessoaPrimeira Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        Err.Number = 0

        If PForm.ActiveControl6 Is PForm.cmdPessoaAnterior Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        Err.Number = 0

        If PForm.ActiveControl6 Is PForm.cmdPessoaProxima Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        Err.Number = 0

        If PForm.ActiveControl6 Is PForm.cmdPessoaUltima Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        Err.Number = 0

        If PForm.ActiveControl6 Is PForm.sbbButtonBar Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        Err.Number = 0

        ' Dependente forms skip supValidaCampo; an empty name ends the handler without touching
        ' any state.
        If NomeForm <> "Dependente" Then
            If supValidaCampo(PForm.txtNmFuncionario) = False Then
                Exit Sub
            End If
        End If

        If PForm.txtNmFuncionario.Text = "" Then
            Exit Sub
        End If

        Screen6.MousePointer = ERROR_BAD_FORMAT

        ' A nonzero glbCdAtivo keeps the previously chosen person: glbCdPessoa is not cleared and
        ' Objeto_Todas_Pessoas is not called.
        If glbCdAtivo = 0 Then
            glbCdPessoa = 0
        End If
        ' Cleared so that the checks below see only what the called routines set during this run.
        glbCdMatricula = ""
        glbSqContrato = 0
        GlbDarExitSub = ""

        If NomeForm <> "Dependente" Then
            glbnmFuncionario = PForm.txtNmFuncionario.Text
        End If

        If glbCdAtivo = 0 Then
            DoEvents6()
            Objeto_Todas_Pessoas(PForm)
        End If

        DoEvents6()

        ' An "S" left in GlbDarExitSub aborts and returns focus to the name field, or to
        ' txtNmDependente on the Dependente form.
        If GlbDarExitSub = "S" Then
            If NomeForm <> "Dependente" Then
                supVoltaCampo(PForm.txtNmFuncionario)
            Else
                supVoltaCampo(PForm.txtNmDependente)
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        DoEvents6()

        Objeto_Consultar_Pelo_txtNmFuncionario(PForm)

        DoEvents6()

        ' The called routine may have replaced glbnmFuncionario, so the box is refreshed from it.
        If NomeForm <> "Dependente" Then
            PForm.txtNmFuncionario.Text = glbnmFuncionario
        End If

        ' Any nonempty flag aborts here, not only "S".
        If GlbDarExitSub <> "" Then
            If NomeForm <> "Dependente" Then
                supVoltaCampo(PForm.txtNmFuncionario)
            Else
                supVoltaCampo(PForm.txtNmDependente)
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Person controls are locked once a person is resolved; the person navigation buttons stay
        ' enabled only when the executable is named GPPP.
        PForm.txtNmFuncionario.Enabled = False
        PForm.cmdBotaoConsultaPessoa.Enabled = False
        If UCase(App6.EXEName) <> "GPPP" Then
            PForm.cmdPessoaAnterior.Enabled = False
            PForm.cmdPessoaPrimeira.Enabled = False
            PForm.cmdPessoaProxima.Enabled = False
            PForm.cmdPessoaUltima.Enabled = False
        End If

        ' The Evento (Pessoal/Contratual) form needs only the person, so it stops before any
        ' registration handling.
        If NomeForm = "Evento (Pessoal/Contratual)" Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' These three forms skip Objeto_Matrículas_Da_Pessoa, so they go on only if
        ' glbCdMatricula, cleared above, was filled by an earlier call.
        Select Case NomeForm
            Case "Registro Contrato"
            Case "Pessoa/Dependente"
            Case "Dependente"
            Case Else
                DoEvents6()
                Objeto_Matrículas_Da_Pessoa(PForm)
                DoEvents6()
        End Select

        ' With no registration chosen the handler stops, leaving the person fields locked.
        If glbCdMatricula = "" Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The two health-plan forms take the registration unformatted; every other form gets it
        ' masked as ######-#.
        If NomeForm = "Beneficiários Plano Saúde" Or NomeForm = "Ficha Financeira Plano Saude" Then
            PForm.txtCdMatricula.Text = glbCdMatricula
        Else
            PForm.txtCdMatricula.Text = Format6(glbCdMatricula, "######-#", 0, 0)
        End If

        PForm.mskSqContrato.Text = glbSqContrato
        GlbDarExitSub = ""
        DoEvents6()

        ' Objeto_Consistir_Campo_TxtCdMatricula is expected to leave GlbSnpFuncionario open, which
        ' is why every exit from here on closes it.
        Objeto_Consistir_Campo_TxtCdMatricula(PForm)

        DoEvents6()

        If GlbDarExitSub = "S" Then
            supVoltaCampo(PForm.txtCdMatricula)
            GlbSnpFuncionario.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' An open but empty recordset means the registration does not exist.
        If GlbSnpFuncionario.EOF Then
            supSMsgBox("Matrícula não cadastrada.", vbExclamation + vbOKOnly)
            supVoltaCampo(PForm.txtCdMatricula)
            GlbSnpFuncionario.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If NomeForm = "Ficha Registro" Then
            PForm.mskNrFichaRegistro.Text = CStr(GlbSnpFuncionario!NrFichaRegistro.Value)
        End If

        ' The globals are overwritten with the stored values so later routines work from the
        ' database row, not from the typed text.
        glbCdMatricula = GlbSnpFuncionario!cdMatricula.Value
        glbCdPessoa = GlbSnpFuncionario!cdPessoa.Value
        glbSqContrato = GlbSnpFuncionario!Sqcontrato.Value

        ' The person is read only when the row carries a nonzero person code and nothing has set
        ' the abort flag; the name box is then enabled again.
        If glbCdPessoa <> 0 And GlbDarExitSub = "" Then
            DoEvents6()
            Objeto_Ler_Pessoa(PForm)
            If NomeForm <> "Dependente" Then
                PForm.txtNmFuncionario.Text = glbnmFuncionario
            End If
            PForm.txtNmFuncionario.Enabled = True
            ' When glbPessoaDuplicada holds this fixed value and glbCdAtivo is 0, glbCdAtivo
            ' becomes -1, so the next run keeps glbCdPessoa and skips Objeto_Todas_Pessoas.
            If glbPessoaDuplicada = 989898.989898 And glbCdAtivo = 0 Then
                glbCdAtivo = -1
            End If
        End If

        ' Registration, contract and their navigation buttons are locked so the resolved record
        ' cannot be changed without resetting the form.
        PForm.txtcdMatricula.Enabled = False
        PForm.mskSqContrato.Enabled = False

        PForm.cmdBotaoConsultaMatricula.Enabled = False
        PForm.cmdBotaoConsultaContrato.Enabled = False
        PForm.cmdFuncionarioAnterior.Enabled = False
        PForm.cmdFuncionarioPrimeiro.Enabled = False
        PForm.cmdFuncionarioProximo.Enabled = False
        PForm.cmdFuncionarioUltimo.Enabled = False

        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' Closes the recordset on the success path, matching the closes on the earlier exits.
        GlbSnpFuncionario.Close()

    End Sub

    '****************************************************************************************************************
    Public Sub Objeto_txtNmFuncionario_KeyDown(ByVal PForm As Object, ByVal KeyCode As Short)
        '****************************************************************************************************************

    End Sub

    '*************************************************************************
    Public Function Pesquisa_Categoria_Verba(ByVal PVerba As String) As String
        '*************************************************************************
        Dim snpCategoria As DAORecordset

        ' Defaults to an empty string; Val turns the code into a number, so non-numeric text
        ' queries code 0.
        Pesquisa_Categoria_Verba = ""
        glbSQL = "Select tpCategoria from Verba " & "where cdVerba = " & Val(PVerba)

        ' supCreateRecordset returns 0 on success; only then is the recordset read and closed.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetSomenteLeitura, glbPlataforma, snpCategoria) = 0 Then
            If snpCategoria.EOF = False Then
                Pesquisa_Categoria_Verba = snpCategoria!tpCategoria.Value
            End If
            snpCategoria.Close()
        End If

    End Function

    '**************************************************************************
    Public Function Procura_listindex(ByVal PCombo As Object, ByVal Ptexto As String) As Short
        '**************************************************************************
        Dim I As Short

        ' Returns -1 when no item matches, otherwise the first exact match, e.g. list A, B, B
        ' searched for B gives 1.
        Procura_listindex = -1

        For I = 0 To PCombo.ListCount - 1
            If PCombo.List(I) = Ptexto Then
                Procura_listindex = I
                Exit For
            End If
        Next I
    End Function

    '**********************************************************************************
    Public Function ProcuraBairro(ByVal PPais As String, _
        ByVal PUF As String, _
        ByVal PMunicipio As String, _
        ByVal PBairro As String) As String
        '**********************************************************************************
        Dim SnpBairro As DAORecordset

        ProcuraBairro = ""

        ' A district is identified by country, state, municipality and district code together;
        ' each part goes through Val.
        glbSQL = "SELECT NmBairro FROM Bairro where "
        glbSQL = glbSQL & "cdPais=" & Val(PPais)
        glbSQL = glbSQL & " and cdUF=" & Val(PUF)
        glbSQL = glbSQL & " and cdMunicipio=" & Val(PMunicipio)
        glbSQL = glbSQL & " and cdBairro = " & Val(PBairro)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetSomenteLeitura, glbPlataforma, SnpBairro) = 0 Then
            If SnpBairro.EOF = False Then
                ProcuraBairro = SnpBairro!NmBairro.Value
            End If
            SnpBairro.Close()
        End If

    End Function

    '***********************************************************
    Public Function ProcuraConvenio(ByVal parCdConvenio As String)
        '***********************************************************
        Dim SnpConvenio As DAORecordset

        ' For an empty or "0" code the function returns without assigning, so the caller gets the
        ' default of its undeclared return type, Nothing, rather than an empty string.
        If parCdConvenio = "" Or parCdConvenio = "0" Then
            GoTo Fim
        End If

        ProcuraConvenio = ""
        glbSQL = "SELECT * FROM Convenio where cdConvenio = " & Val(parCdConvenio)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetSomenteLeitura, glbPlataforma, SnpConvenio) = 0 Then
            If SnpConvenio.EOF = False Then
                ProcuraConvenio = SnpConvenio!dsConvenio.Value
            End If
            SnpConvenio.Close()
        End If

Fim:
    End Function

    '*******************************************************************
    Public Function ProcuraEscala(ByVal PMat As String, ByVal pseq As String) As String
        '*******************************************************************
        Dim Snp As DAORecordset

        ProcuraEscala = ""

        ' The work schedule is looked up by registration plus contract sequence, since one
        ' registration can have several contracts.
        glbSQL = "Select CdEscalaTrabalho from Funcionario where " & "CdMatricula = " & Val(PMat) & " and " & "SqContrato = " & Val(pseq)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetSomenteLeitura, glbPlataforma, Snp) = 0 Then
            If Snp.EOF = False Then
                ProcuraEscala = Snp!cdEscalaTrabalho.Value
            End If
            Snp.Close()
        End If

    End Function

    ' --------------------------------------------------------------
    Public Function ProcuraEstadoCivil(ByVal ParCdEstadoCivil As String)
        ' --------------------------------------------------------------
        Dim snpEstadoCivil As DAORecordset

        ' As with ProcuraConvenio, an empty or "0" code leaves the return value unassigned.
        If ParCdEstadoCivil = "" Or ParCdEstadoCivil = "0" Then
            GoTo Fim
        End If

        ProcuraEstadoCivil = ""

        glbSQL = "SELECT * FROM EstadoCivil " & _
        "where cdEstadoCivil = " & Val(ParCdEstadoCivil)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                 glbDatabaseEmpresaODBC, TipoRecordsetSomenteLeitura, glbPlataforma, snpEstadoCivil) = 0 Then
            If snpEstadoCivil.EOF = False Then
                ProcuraEstadoCivil = snpEstadoCivil!DSEstadoCivil.Value
            End If
            snpEstadoCivil.Close()
        End If
Fim:
    End Function

    ''' <summary>
    ''' Reads from glbDatabase instead of the company database and returns the description and
    ''' nature joined by "@", e.g. description Salary and nature P give "Salary@P".
    ''' </summary>
    Public Function ProcuraEvento(ByVal cdEvento As String) As String

        Dim SnpEvento As DAORecordset

        ProcuraEvento = ""

        glbSQL = "SELECT dsEvento, inNaturezaEvento FROM Evento " & _
        "WHERE cdEvento = " & Val(cdEvento)

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetSomenteLeitura, glbPlataforma, SnpEvento) = 0 Then

            If Not SnpEvento.EOF Then
                ProcuraEvento = SnpEvento!dsEvento.Value & "@" & SnpEvento!inNaturezaEvento.Value
            End If
            SnpEvento.Close()
        End If

    End Function

End Module
