' Code-behind for the form that records work-accident entries. Each field-exit handler first runs
' supValidaCampo and then enforces the required-field check with supCampoPreenchido; some fields
' are only checked once the attendance date has text. Lookups work through shared global variables
' (glbSQL, glbCampo, glbRetorno and the others), which must all be set before supConsultaTabela is
' called. supRetiraRetorno then hands back the chosen row's values in the order glbRetorno lists
' them. Form_Load builds the employee-selection helper and fills the eSocial combos through a
' lazily created clseSocialValida, and Form_Unload releases both.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SUControls
Imports VBLibrary.VB6Compatibility.API

Partial Public Class clrCAT
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Backing field for glfESocialValida. It stays Nothing until the property is first read.
    ''' </summary>
    Private glfESocialValida_lazy As clseSocialValida

    Private glfCdPessoa As Double

    ''' <summary>
    ''' Keys of eSocial lookup rows. Form_Load resets them to 0, and mskAgente_Leave fills
    ''' glfPkAgente from the PKID column.
    ''' </summary>
    Private glfPkTpInscricao As Integer
    Private glfPkSitGeradora As Integer
    Private glfPkParteAtingida As Integer
    Private glfPkAgente As Integer

    Private WithEvents glfGrid As clsGridData


    ''' <summary>
    ''' Built in Form_Load and bound to the name, registration and contract controls. Form_Unload
    ''' calls Finalize on it, so it must exist before the form unloads.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' The getter creates an instance on demand. Reading it after Form_Unload sets it to Nothing
    ''' would quietly build a new one.
    ''' </summary>
    Private Property glfESocialValida As clseSocialValida
        Get
            If glfESocialValida_lazy Is Nothing Then
                glfESocialValida_lazy = New clseSocialValida
            End If
            Return glfESocialValida_lazy
        End Get
        Set(value As clseSocialValida)
            glfESocialValida_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' A checked reopening box enables the original-entry field. Unchecking it clears that text and
    ''' restores the label caption.
    ''' </summary>
    Public Sub ckReabertura_Click()
        Try

            If ckReabertura.Value Then
                Me.txtCatOrig.Enabled = True

            Else
                Me.txtCatOrig.Enabled = False
                Me.txtCatOrig.Text = ""
                lblDataCAT.Caption = "Data da CAT Original:"
            End If

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When checked, focus returns to txtCatOrig only if it already has text. When unchecked,
    ''' supVoltaCampo runs on mskDtRegistro only if focus has just moved there.
    ''' </summary>
    Public Sub ckReabertura_Leave()
        Try
            If Not supValidaCampo(Me.ckReabertura) Then Exit Sub

            If Me.ckReabertura.Value Then
                If Me.txtCatOrig.Text <> "" Then
                    supVoltaCampo(Me.txtCatOrig)
                End If
            Else
                If Me.Form.ActiveControl6 Is Me.mskDtRegistro Then
                    supVoltaCampo(Me.mskDtRegistro)
                End If
            End If

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The required check is skipped while mskDataAtend is empty or only spaces, because Trim
    ''' reduces it to "".
    ''' </summary>
    Public Sub cmbAfastado_Leave()
        Try
            If Not supValidaCampo(Me.cmbAfastado) Then Exit Sub

            'Se o usuário não digitou nada antes -> sai da rotina;
            If Trim(mskDataAtend.Text) = "" Then
                Exit Sub
            End If

            supCampoPreenchido(Me.cmbAfastado)
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After validation, the partial-entry combo is always checked as required.
    ''' </summary>
    Public Sub cmbCatParcial_Leave()
        Try
            If Not supValidaCampo(Me.cmbCatParcial) Then Exit Sub

            supCampoPreenchido(Me.cmbCatParcial)
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as cmbCatParcial_Leave: validate, then require a value.
    ''' </summary>
    Public Sub cmbComunPolic_Leave()
        Try
            If Not supValidaCampo(Me.cmbComunPolic) Then Exit Sub

            supCampoPreenchido(Me.cmbComunPolic)
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Like cmbAfastado_Leave, hospitalisation is only required once an attendance date has been
    ''' typed.
    ''' </summary>
    Public Sub cmbIdInternacao_Leave()
        Try
            If Not supValidaCampo(Me.cmbIdInternacao) Then Exit Sub

            'Se o usuário não digitou nada antes -> sai da rotina;
            If Trim(mskDataAtend.Text) = "" Then
                Exit Sub
            End If

            supCampoPreenchido(Me.cmbIdInternacao)
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub cmbObito_Leave()
        Try
            If Not supValidaCampo(Me.cmbObito) Then Exit Sub

            supCampoPreenchido(Me.cmbObito)
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lists people who already have rows in PPPCAT and loads the chosen one into the selection
    ''' helper.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try
            'Por cadastro mínimo, se for funcionário não-cadastrado, o programador pode optar
            'por abrir, ao invés da consulta esp, o form de cadastro do funcionário
            If Not Me.txtCdMatricula.Enabled Then
                Me.CmdBotaoConsultaEspecifica.Enabled = False
                Exit Sub
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            Me.CmdBotaoConsultaEspecifica.Enabled = False
            If Not Me.txtNmFuncionario.Enabled Then Exit Sub
            supVoltaCampo(Me.txtNmFuncionario)

            ' Platform 1 passes a database name with an empty connect string; any other platform
            ' passes the ODBC connect string with an empty name.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = modComum.glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Pessoas com Cadastro de Acidente de Trabalho"
            glbNomeTabela = "PPPCAT"
            glbCampo = "[nmFuncionario] [DtNascimento] [NrIdentidade] [NrCpf]"
            glbNomeColunas = "[Nome] [Dt Nascimento] [Identidade] [CPF]"
            glbTamanhoColunas = "30 13 15 15"
            ' The order here must match the three supRetiraRetorno calls below: registration,
            ' contract, person.
            glbRetorno = "cdMatricula sqContrato cdpessoa"
            ' The join matches on both registration and contract. Distinct collapses the repeats
            ' that appear when one contract has several accident rows.
            glbSQL = "Select Distinct Pessoa.CdPessoa, nmPessoa, nmFuncionario, DtNascimento, NrIdentidade, NrCpf, funcionario.cdMatricula, funcionario.sqContrato
                    FROM Pessoa,
                        funcionario,
                        PPPCAT
                    WHERE FUNCIONARIO.cdPessoa = Pessoa.cdPessoa
                        AND FUNCIONARIO.cdMatricula = PPPCAT.cdMatricula
                        AND FUNCIONARIO.SqContrato = PPPCAT.sqContrato
                    ORDER BY nmPessoa"

            Call supConsultaTabela("", Nothing)

            ' Appending "" turns a Null selection into an empty string, so a cancelled lookup
            ' skips the load.
            If Trim(glbItemSelect & "") <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                glbCdPessoa = supRetiraRetorno()
                SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the combos and resets the key fields before the form is shown and its button bar
    ''' cleared.
    ''' </summary>
    Public Sub Form_Load()
        Try
            SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, Me.txtNmFuncionario, Me.txtCdMatricula, Me.mskSqContrato, "", False)

            'Configuração para seguir o padrão do GP
            Call ajustaPropriedadesPadrao(Me.Form)

            Call glfESocialValida.subBuscaValores(Me.cmbCatParcial, "")
            Call glfESocialValida.subBuscaValores(Me.cmbObito, "")
            Call glfESocialValida.subBuscaValores(Me.cmbComunPolic, "")
            Call glfESocialValida.subBuscaValores(Me.cmbIdInternacao, "")

            ' A blank entry with ItemData -1 is added ahead of the yes/no items, giving the combo
            ' an unset choice.
            Me.cmbAfastado.AddItem("", -1)
            Me.cmbAfastado.ItemData(Me.cmbAfastado.NewIndex) = "-1"

            Call glfESocialValida.CarregaSimNaoCombo(Me.cmbAfastado)

            ''' VARIÁVEIS DO USUÁRIO '''
            glfEdicao = False
            glfDatCatOrig = #12/30/1899#
            glfPkTpInscricao = 0
            glfPkSitGeradora = 0
            glfPkParteAtingida = 0
            glfPkAgente = 0
            glfPkLesao = 0
            Me.Form.Visible = True
            sbbButtonBar_Limpa()

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hides rather than closes in the desktop environment, then drops the validator and finalizes
    ''' the employee helper.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            If supAmbienteDesktop() Then
                Call Me.Form.Hide()
            End If

            glfESocialValida = Nothing
            SelecaoFuncionario.Finalize()
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Agent-causer lookup. It always queries through the ODBC connection and returns the code
    ''' first, then the description.
    ''' </summary>
    Public Sub mskAgente_ButtonClick()
        Try

            glbTituloConsulta = ""
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            glbTituloConsulta = "Situação Geradora"
            glbNomeTabela = "eSOCIAL_SITUCAO_GERADORA_CAT"
            glbCampo = "[CD_AGENTE_CAUSADOR] [DS_DESCRICAO]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CD_AGENTE_CAUSADOR DS_DESCRICAO"
            glbTamanhoColunas = "10 1056"

            glbSQL = "SELECT causCat.CD_AGENTE_CAUSADOR, causCat.DS_DESCRICAO
                    FROM eSOCIAL_AGENTE_CAUSADOR_CAT causCat"
            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                Me.mskAgente.Text = supRetiraRetorno()
                Me.mskAgente.Description = supRetiraRetorno()
                Call supVoltaCampo(mskAgente)
                ' Tabbing out fires mskAgente_Leave, which resolves the code into glfPkAgente.
                Call SendKeys("{TAB}", False)

                ' Resetting the selection to Null stops a later lookup from reading a stale pick.
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the typed agent code to its PKID and description. An unknown code shows a message
    ''' and returns focus, and glfPkAgente keeps its previous value.
    ''' </summary>
    Public Sub mskAgente_Leave()

        Dim rsTemp As DAORecordset

        Try
            If Not supValidaCampo(Me.mskAgente) Then Exit Sub
            If Not supCampoPreenchido(Me.mskAgente) Then Exit Sub

            ' Val turns non-numeric text into 0, so the query is always a numeric comparison.
            If Not supCreateRecordset(String.Format("SELECT causCat.PKID, causCat.CD_AGENTE_CAUSADOR, causCat.DS_DESCRICAO
                    FROM eSOCIAL_AGENTE_CAUSADOR_CAT causCat
                    WHERE causCat.CD_AGENTE_CAUSADOR = {0}", Val(Me.mskAgente.Text)), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, rsTemp) Then Exit Sub

            If Not rsTemp.EOF Then
                glfPkAgente = rsTemp("PKID").Value
                Me.mskAgente.Description = rsTemp("DS_DESCRICAO").Value
            Else
                Call supSMsgBox("Agente Causador Inválido para o eSocial.", vbExclamation)
                Call supVoltaCampo(mskAgente)
            End If

            ' If focus has moved on to mskNroCNES, supVoltaCampo is called on that control.
            If Me.Form.ActiveControl6 Is Me.mskNroCNES Then Call supVoltaCampo(Me.mskNroCNES)

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        Finally
            ' The recordset is closed whether the lookup found a row, found none or raised an
            ' error.
            If Not rsTemp Is Nothing Then
                rsTemp.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Like cmbAfastado_Leave, the CID is only required once an attendance date has been typed.
    ''' </summary>
    Public Sub mskCID_Leave()
        Try
            If Not supValidaCampo(Me.mskCID) Then Exit Sub

            'Se o usuário não digitou nada antes -> sai da rotina;
            If Trim(mskDataAtend.Text) = "" Then
                Exit Sub
            End If

            supCampoPreenchido(Me.mskCID)
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The handler stops if validaMskCNPJ(False) rejects the value. Otherwise, when focus has moved
    ''' to mskParteAtingida, supVoltaCampo runs on it.
    ''' </summary>
    Public Sub mskCNPJ_Leave()
        Try
            If Not supValidaCampo(Me.mskCNPJ) Then Exit Sub

            If Not validaMskCNPJ(False) Then Exit Sub

            If Me.Form.ActiveControl6 Is Me.mskParteAtingida Then Call supVoltaCampo(Me.mskParteAtingida)
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class
