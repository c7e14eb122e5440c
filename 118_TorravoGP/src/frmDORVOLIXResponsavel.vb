' Maintains the single record of DORVOLIXResponsavel: a person, optionally tied to an employee
' matrícula and contract, with CPF and a postal address built from the country, UF, municipality,
' street, segment, neighbourhood and CEP catalogs. Form_Load takes the default country and UF from
' the company's branch and then calls LeituraResponsavel. LeituraResponsavel shows any stored row
' and, through locResponsExiste, locks the identity fields. Leave and ButtonClick handlers resolve
' typed or picked codes into names, often by pulling successive values out of glbItemSelect with
' supRetiraRetorno. Grava and Exclui work on the table inside a transaction and both finish with
' Inicializacao_de_Campos, while much of the state moves through globals such as glbSQL,
' glbCdPessoa, glbCdMatricula and GlbDarExitSub.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDORVOLIXResponsavel
    Inherits frmBase
    '=========================================================================
    ' Sistema...: GP
    ' Data......: 27/01/10

    '== Variaveis Locais ======================================================

Dim locResponsExiste As Short
Public LabelMatricula As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
Public LabelPessoa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
Public Label10 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
Dim locPessoaIndicada As Short
''' <summary>
''' Last street code handled by mskCdLogradouro_Leave. A Leave with the same non-zero code returns
''' early. mskCdLogradouro_ButtonClick and sbbButtonBar_Limpa set it to 0 so that the next Leave
''' repeats the lookup.
''' </summary>
Dim locLogradouroAnt As Short
Dim locCdProcesso As Short

''' <summary>
''' Country of the address being edited. It is filled from the branch in Form_Load, from the stored
''' row in MoveEndereco, from a person in Le_e_Move_Dados_Pessoa or from the municipality lookup,
''' and it scopes every neighbourhood, street and segment query.
''' </summary>
Dim LocCdPaisLogradouro As Short
''' <summary>
''' UF of the address being edited. It is set alongside LocCdPaisLogradouro, and because of the UF's
''' position in the lookups it must be set after the country and before the municipality and
''' neighbourhood.
''' </summary>
Dim LocCdUFLogradouro As Short
''' <summary>
''' Segment number of the chosen street. It is 0 for a free-typed address or when no segment was
''' picked in ConsultaPosicao, and it is written to nrSegmento on save.
''' </summary>
Dim LocNrSegmento As Short

Dim loccdLogradouro As Double
Dim loccdBairro As Double
Dim locNmLogradouro As String
Dim locLen As Short

Dim loccdPais As Short
Dim loccdUF As Short
Dim locCdMunicipio As Double

''' <summary>
''' Country, UF and municipality captured when the city field gets focus, so that
''' txtCdCidadeLogradouro_Leave can skip its lookup when none of the three changed.
''' </summary>
Dim loccdPaisAnt As Short
Dim loccdUFAnt As Short
Dim locCdMunicipioAnt As Double
'=========================================================================

Dim locsgUFAnt As String, locCep As String
''' <summary>
''' Pessoa row read by Le_e_Move_Dados_Pessoa and closed at the end of that routine.
''' </summary>
Dim snpPessoa As VBLibrary.DAORecordset
''' <summary>
''' Branch row opened in Form_Load and not closed there, because txtCdCidadeLogradouro_Enter reads
''' it again; Form_Unload closes it.
''' </summary>
Dim snpEmpresa As VBLibrary.DAORecordset
''' <summary>
''' Segment row shared by mskCdLogradouro_Leave and ConsultaPosicao. ConsultaPosicao leaves it open
''' so the caller can copy neighbourhood, CEP and street type from it before closing it.
''' </summary>
Dim SnpPosicaoLograd As VBLibrary.DAORecordset
''' <summary>
''' Stored responsible row. MostraDadosResponsavel and MoveEndereco read it while LeituraResponsavel
''' still holds it open.
''' </summary>
Dim snpResponsavel As VBLibrary.DAORecordset

    '== Rotinas de Controles ==================================================

    Private Sub cbotpProcesso_Enter()

    End Sub

    ''' <summary>
    ''' Grava is switched off as soon as the form starts to close; a runtime error is passed to
    ''' supTrataErro.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        On Error GoTo trata_erro


        '-- Desativa Botao Grava da barra de botoes

        sbbButtonBar.ButtonEnabled("Grava") = False

        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Opens the neighbourhood lookup scoped to the current country, UF and city code. On a pick,
    ''' the code goes into mskBairro and BuscaDescricao fetches its name. Focus is then set to the
    ''' field and a TAB is sent, so the field is left again and mskBairro_Leave validates the code.
    ''' </summary>
    Private Sub mskBairro_ButtonClick() Handles mskBairro.ButtonClick
        On Error GoTo trata_erro


        modGPLIB.ConsultaBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text))
        supVoltaCampo(mskBairro)
        If glbItemSelect <> "" Then
            mskBairro.Text = glbItemSelect
            lblNmBairro.Caption = modComum.BuscaDescricao("Bairro", mskBairro.Text, "cdBairro", "nmBairro", "")
            SendKeys("{TAB}", False)
        End If

        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Validates a typed neighbourhood code. The handler stops when supValidaCampo or
    ''' supCampoPreenchido returns False; otherwise the name is searched within the current country,
    ''' UF and city.
    ''' </summary>
    Private Sub mskBairro_Leave() Handles mskBairro.Leave
        On Error GoTo trata_erro

        If Not supValidaCampo(mskBairro) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskBairro) Then
            Exit Sub
        End If
        ' Val of an empty city field is 0, so the search then runs against municipality 0.
        lblNmBairro.Caption = modGPLIB.ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(mskBairro.Text))


        ' A code that has no name for this city is rejected with a message, cleared and refocused,
        ' so the label and code never disagree after leaving.
        If Trim(lblNmBairro.Caption) = "" Then
            supSMsgBox("Código do bairro inválido.", vbExclamation + vbOKOnly)
            mskBairro.Text = ""
            supVoltaCampo(mskBairro)
        End If


        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Only the shared supValidaCampo and supCampoPreenchido checks run; the CEP value itself is
    ''' used only when Grava builds the SQL.
    ''' </summary>
    Private Sub mskcdCep_Leave() Handles mskcdCep.Leave

        On Error GoTo trata_erro

        If Not supValidaCampo(mskcdCep) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskcdCep) Then
            Exit Sub
        End If
        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same shared checks as the CEP field; the address text is saved as typed, unless a catalogued
    ''' street segment has filled it in and locked it.
    ''' </summary>
    Private Sub mskDsEndereco_Leave() Handles mskDsEndereco.Leave

        On Error GoTo trata_erro

        If Not supValidaCampo(mskDsEndereco) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskDsEndereco) Then
            Exit Sub
        End If
        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' CPF may only be typed after a name. With a blank name, the name, matrícula and contract
    ''' fields and their globals are reset, the three fields are re-enabled, and focus is sent back
    ''' to txtNmFuncionario.
    ''' </summary>
    Private Sub mskNrCpf_Enter() Handles mskNrCpf.Enter
        On Error GoTo trata_erro

        If Trim(txtNmFuncionario.Text) = "" Then
            txtNmFuncionario.Text = ""
            txtCdMatricula.Text = ""
            mskSqContrato.Text = ""
            glbCdMatricula = ""
            glbSqContrato = 0
            GlbDarExitSub = ""
            glbCdPessoa = 0
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            mskSqContrato.Enabled = True
            supVoltaCampo(txtNmFuncionario)
            Exit Sub
        End If

        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' House number only passes the shared checks here; Grava requires it and stores Val of its
    ''' text.
    ''' </summary>
    Private Sub mskNrEndereco_Leave() Handles mskNrEndereco.Leave

        On Error GoTo trata_erro

        If Not supValidaCampo(mskNrEndereco) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskNrEndereco) Then
            Exit Sub
        End If
        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Contract lookup is handed to the shared routine Objeto_cmdBotaoConsultaContrato together
    ''' with this form.
    ''' </summary>
    Private Sub mskSqContrato_ButtonClick() Handles mskSqContrato.ButtonClick
        On Error GoTo trata_erro

        Objeto_cmdBotaoConsultaContrato(Me)
        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)
    End Sub

    Private Sub ocxMask1_Change()
    End Sub

    Private Sub ocxMask1_Enter()
    End Sub

    ''' <summary>
    ''' Picks a municipality from the Municipio table. The selection is unpacked by successive
    ''' supRetiraRetorno calls in a fixed order: city code, city name, UF code, country code. That
    ''' order must match what ConsultaTabela packs.
    ''' </summary>
    Private Sub txtCdCidadeLogradouro_ButtonClick() Handles txtCdCidadeLogradouro.ButtonClick

        On Error GoTo trata_erro

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        glbParametro = ""
        ConsultaTabela("Municipio", "")
        If glbItemSelect <> "" Then
            txtCdCidadeLogradouro.Text = supRetiraRetorno()
            lblNmCidadeLogradouro.Caption = supRetiraRetorno()
            LocCdUFLogradouro = Val(supRetiraRetorno())
            LocCdPaisLogradouro = Val(supRetiraRetorno())
            lblNmPais.Caption = ProcuraPais(LocCdPaisLogradouro)
            ' ProcuraUF refills glbItemSelect. Of the next two values taken from it, only the
            ' second is kept, and it is appended to the country label after "  -  ", so a country
            ' label X becomes "X  -  Y".
            glbItemSelect = ProcuraUF(LocCdPaisLogradouro, LocCdUFLogradouro)
            glbSQL = supRetiraRetorno()
            glbSQL = supRetiraRetorno()
            lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL
            supVoltaCampo(mskCdLogradouro)
            supVoltaCampo(txtCdCidadeLogradouro)
        End If
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)
    End Sub

    '== Rotinas de Leitura/Gravacao ===========================================

    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
        ' Matrícula lookup is handed to Objeto_cmdBotaoConsultaMatricula with 0 and the context
        ' text "Responsavel".
        On Error GoTo trata_erro

        Objeto_cmdBotaoConsultaMatricula(Me, 0, "Responsavel")
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike the other address fields, the complement is only validated here and is not among the
    ''' fields Grava requires.
    ''' </summary>
    Private Sub txtDsComplLogradouro_Leave() Handles txtDsComplLogradouro.Leave

        On Error GoTo trata_erro


        If Not supValidaCampo(txtDsComplLogradouro) Then
            Exit Sub
        End If

        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)
    End Sub

    Private Sub txtNmFuncionario_ButtonClick() Handles txtNmFuncionario.ButtonClick
        On Error GoTo trata_erro


        'Default ocultar funcionário = Não
        Objeto_cmdBotaoConsultaPessoa(Me, False, -1, "Responsavel")

        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Configures the generic supConsultaTabela lookup through globals: window title, table, field
    ''' list and column headers, the column returned in glbItemSelect, and the SQL.
    ''' </summary>
    Private Sub mskCdLogradouro_ButtonClick() Handles mskCdLogradouro.ButtonClick

        On Error GoTo trata_erro

        VBLibrary.VB6Methods.DoEvents6()


        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        glbTituloConsulta = "Logradouro"
        glbNomeTabela = "Logradouro"
        glbCampo = "[CdLogradouro][NaLogradouro]"
        glbNomeColunas = "[Codigo] [Nome]"
        glbRetorno = "cdLogradouro"

        ' Streets are restricted to the current scope. For example, country 1, UF 35 and city text
        ' "123" give "... where cdPais = 1 and cdUF = 35 and cdMunicipio = 123".
        glbSQL = "Select CdLogradouro, NaLogradouro from Logradouro where cdPais = " & LocCdPaisLogradouro & " and cdUF = " & LocCdUFLogradouro & " and cdMunicipio = " & Val(txtCdCidadeLogradouro.Text)

        ' glbPlataforma selects the connection: 1 passes the DAO database name, and any other
        ' value passes the ODBC connect string with an empty database name.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        supConsultaTabela("", Nothing)
        If glbItemSelect <> "" Then
            mskCdLogradouro.Text = glbItemSelect
            ' Zeroing locLogradouroAnt makes the following Leave redo the segment lookup even when
            ' the same code is picked again. The TAB then leaves the field to trigger it.
            locLogradouroAnt = 0
            supVoltaCampo(mskCdLogradouro)
            SendKeys("{TAB}", False)
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub cmdConsultaMunicipio_Click(ByVal Index As Short)
    End Sub

    ''' <summary>
    ''' After confirmation and authorization, the table is emptied inside a transaction. The DELETE
    ''' has no WHERE clause, so every stored row goes. A failed statement rolls back; on success the
    ''' change is logged with "EXC RESPONSAVEL-:" and committed.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        If supConfirmaExclusao() Then
            On Error GoTo trata_erro


            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Exit Sub
            End If

            Call supBeginTrans()

            glbSQL = "DELETE FROM DORVOLIXResponsavel "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Call supRollback()
            Else
                supLogAtualizacao(sbbButtonBar.Menu, "EXC RESPONSAVEL-:")
                Call supCommitTrans()
            End If

        End If
        ' Whether or not the user confirmed, the matrícula field is re-enabled and the screen
        ' reset.
        txtCdMatricula.Enabled = True
        Call Inicializacao_de_Campos()

        Exit Sub

trata_erro:

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro decides the recovery: 1 retries the failing statement with Resume, 2
        ' clears the whole form, and any other result just leaves the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Required fields are checked in screen order, stopping at the first one missing: name, CPF,
    ''' city, address, number, neighbourhood and CEP. A blank name gets its own message and is
    ''' re-enabled, because earlier steps may have locked it.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava


        If Trim(txtNmFuncionario.Text) = "" Then
            txtNmFuncionario.Text = ""
            txtNmFuncionario.Enabled = True
            supSMsgBox("M0001 - Este campo tem conteúdo obrigatório!", vbExclamation + vbOKOnly)
            supVoltaCampo(txtNmFuncionario)
            Exit Sub
        End If

        If Not supCampoPreenchido(mskNrCpf) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtCdCidadeLogradouro) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskDsEndereco) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskNrEndereco) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskBairro) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskcdCep) Then
            Exit Sub
        End If

        ' The save first empties the table and then writes the screen data, both in one
        ' transaction. A failed write therefore rolls the delete back as well.
        Call supBeginTrans()

        glbSQL = "delete FROM DORVOLIXResponsavel"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Call supRollback()
        Else
            locResponsExiste = 0

            On Error GoTo trata_erro


            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Exit Sub
            End If

            If locResponsExiste <> True Then

                '-- Grava Novo Registro do Responsavel


                glbSQL = "INSERT INTO DORVOLIXResponsavel ("
                glbSQL = glbSQL & "cdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "CdPessoa, "
                glbSQL = glbSQL & "nmResponsavel, "
                glbSQL = glbSQL & "nrCPF, "
                glbSQL = glbSQL & "cdPais, "
                glbSQL = glbSQL & "cdUF, "
                glbSQL = glbSQL & "cdMunicipio, "
                glbSQL = glbSQL & "dsEndereco, "
                glbSQL = glbSQL & "dsComplemento, "
                glbSQL = glbSQL & "cdLogradouro, "
                glbSQL = glbSQL & "nrSegmento, "
                glbSQL = glbSQL & "cdCEP, "
                glbSQL = glbSQL & "cdBairro, "
                glbSQL = glbSQL & "nrEndereco "

                glbSQL = glbSQL & ") VALUES ("
                ' Numeric columns take Val of the field text, so an empty field is stored as 0.
                ' Matrícula and person code come from glbCdMatricula and glbCdPessoa, which the
                ' lookups set, not from the visible fields.
                glbSQL = glbSQL & Val(glbCdMatricula) & ","
                glbSQL = glbSQL & Val(mskSqContrato.Text) & ","
                glbSQL = glbSQL & Val(glbCdPessoa) & ","
                ' Text columns are wrapped in double quotes after passing through TrataNulo and
                ' supDuplicaAspas.
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(TrataNulo(txtNmFuncionario.Text, "S")) & Chr(34) & ", "
                glbSQL = glbSQL & Val(mskNrCpf.Text) & ","
                glbSQL = glbSQL & LocCdPaisLogradouro & ","
                glbSQL = glbSQL & LocCdUFLogradouro & ","
                glbSQL = glbSQL & Val(txtCdCidadeLogradouro.Text) & ","
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(TrataNulo(mskDsEndereco.Text, "S")) & Chr(34) & ", "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(TrataNulo(txtDsComplLogradouro.Text, "S")) & Chr(34) & ", "
                glbSQL = glbSQL & Val(mskCdLogradouro.Text) & ","
                glbSQL = glbSQL & LocNrSegmento & ","
                glbSQL = glbSQL & Val(mskcdCep.Text) & ","
                glbSQL = glbSQL & Val(mskBairro.Text) & ","
                glbSQL = glbSQL & "" & Val(mskNrEndereco.Text) & "" & ")"

            Else

                '-- Ira alterar o Responsavel

                glbSQL = "UPDATE DORVOLIXResponsavel SET "
                glbSQL = glbSQL & "NmResponsavel = " & Chr(34) & supDuplicaAspas(TrataNulo(txtNmFuncionario.Text, "S")) & Chr(34) & ", "
                glbSQL = glbSQL & "NrCPF = " & Val(mskNrCpf.Text) & ", "
                glbSQL = glbSQL & "CdCep = " & Val(mskcdCep.Text) & ", "
                glbSQL = glbSQL & "DsEndereco = " & Chr(34) & supDuplicaAspas(TrataNulo(mskDsEndereco.Text, "S")) & Chr(34) & ", "
                glbSQL = glbSQL & "DsComplemento = " & Chr(34) & supDuplicaAspas(TrataNulo(txtDsComplLogradouro.Text, "S")) & Chr(34) & ", "
                glbSQL = glbSQL & "NrEndereco = " & Val(mskNrEndereco.Text) & ", "
                glbSQL = glbSQL & "CdPais = " & IIf(LocCdPaisLogradouro <> 0, LocCdPaisLogradouro, 0) & ", "
                glbSQL = glbSQL & "CdUF = " & IIf(LocCdUFLogradouro <> 0, LocCdUFLogradouro, 0) & ", "
                glbSQL = glbSQL & "CdMunicipio = " & IIf(Trim(txtCdCidadeLogradouro.Text) = "", 0, Val(txtCdCidadeLogradouro.Text)) & ", "
                glbSQL = glbSQL & "CdBairro = " & IIf(Trim(mskBairro.Text) = "", 0, Val(mskBairro.Text)) & ", "
                glbSQL = glbSQL & "CdLogradouro = " & IIf(Trim(mskCdLogradouro.Text) = "", 0, Val(mskCdLogradouro.Text)) & ", "
                glbSQL = glbSQL & "NrSegmento = " & LocNrSegmento & " "

            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Call supRollback()
            Else
                If locResponsExiste <> True Then
                    glbSQL = "INC "
                Else
                    glbSQL = "ALT "
                End If
                ' Audit text for the log. For example, matrícula "1234567" and contract 2 give
                ' "INC  DORVOLIXResponsavel FUNCIONARIO - Matricula:1234567 ;Contrato:2", with a
                ' double space after the operation.
                glbSQL = glbSQL & " DORVOLIXResponsavel FUNCIONARIO - Matricula:" & glbCdMatricula
                glbSQL = glbSQL & " ;Contrato:" & CStr(glbSqContrato)
                supLogAtualizacao(sbbButtonBar.Menu, glbSQL)

                Call supCommitTrans()
            End If

        End If
        ' The screen is reset after the transaction, whether it committed or rolled back.
        txtCdMatricula.Enabled = True
        Call Inicializacao_de_Campos()

        Exit Sub

trata_erro:

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Clears the screen and forgets the last street code so the next Leave reads it again;
    ''' glbCdAtivo is reset to 0, as in Form_Load.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo trata_erro

        Call Inicializacao_de_Campos()

        locLogradouroAnt = 0
        glbCdAtivo = 0

        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Lets the user pick one of several segments of the current street. The chosen segment number
    ''' comes back in glbItemSelect, and its PosicaoLogradouro row is read into SnpPosicaoLograd.
    ''' Neighbourhood, address text and CEP are then copied from that row and locked.
    ''' </summary>
    Private Sub ConsultaPosicao()

        ConsultaPosicaoLogradouro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(mskCdLogradouro.Text))

        If glbItemSelect <> "" Then
            LocNrSegmento = glbItemSelect
            glbSQL = "SELECT TOP 1 * FROM PosicaoLogradouro WHERE "
            glbSQL = glbSQL & "CdPais = " & LocCdPaisLogradouro & " and cdUf = " & LocCdUFLogradouro & " and cdMunicipio = " & Val(txtCdCidadeLogradouro.Text) & " and CdLogradouro = " & Val(mskCdLogradouro.Text) & " and NrSegmento = " & LocNrSegmento & ""
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, SnpPosicaoLograd) = True Then
                mskBairro.Text = SnpPosicaoLograd("cdBairro").Value
                lblNmBairro.Caption = ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), SnpPosicaoLograd("cdBairro").Value)
                mskDsEndereco.Text = RTrim(ProcuraTpLogradouro(SnpPosicaoLograd("cdTipoLogradouro").Value)) & " " & RTrim(locNmLogradouro)
                mskcdCep.Text = SnpPosicaoLograd("cdCep").Value
                LocNrSegmento = SnpPosicaoLograd("nrSegmento").Value
                mskDsEndereco.Enabled = False
                mskBairro.Enabled = False
                mskcdCep.Enabled = False

            End If

        Else
            ' With no selection the segment becomes 0, which tells mskCdLogradouro_Leave to keep
            ' the address fields as they are and only move focus.
            LocNrSegmento = 0
        End If

    End Sub


    Private Sub Consultar_Pelo_txtNmFuncionario(ByVal parTela As VBLibrary.VB6Form)

        glbSQL = "SELECT * FROM Pessoa "
        glbSQL = glbSQL & "WHERE Nmfuncionario LIKE '"
        If glbPlataforma = 1 Then
            glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "*'"
        Else
            glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "%'"
        End If
        glbSQL = glbSQL & " ORDER BY Nmfuncionario"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, GlbSnpPessoa) Then
            GlbDarExitSub = "S"
            Exit Sub
        End If
        If GlbSnpPessoa.EOF Then
            GlbDarExitSub = "S"
            GlbSnpPessoa.Close()
            Exit Sub
        End If
        GlbSnpPessoa.MoveLast(0)
        GlbSnpPessoa.MoveFirst()
        If GlbSnpPessoa.RecordCount = 1 Then
            glbCdPessoa = GlbSnpPessoa("cdPessoa").Value
            glbnmFuncionario = GlbSnpPessoa("nmFuncionario").Value

            Exit Sub
        Else

            '-- Encontrou mais de uma ocorrencia, chamar a Consulta

            GlbSnpPessoa.Close()

            glbTituloConsulta = "Pessoa"
            glbNomeTabela = "Pessoa"
            glbCampo = "[Nmfuncionario][DtNascimento][NrIdentidade][NrCpf]"
            glbNomeColunas = "[Nome] [Dt Nascimento] [Identidade] [CPF]"
            glbTamanhoColunas = "20 12 15 13"
            glbRetorno = "CdPessoa NmFuncionario"
            glbMensagemConsulta = " "
            glbSQL = "SELECT CdPessoa, Nmfuncionario, DtNascimento, NrIdentidade, "
            glbSQL = glbSQL & "NrCpf FROM Pessoa "
            glbSQL = glbSQL & "WHERE Nmfuncionario LIKE '"
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
                glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "*'"
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "%'"
            End If
            glbSQL = glbSQL & " ORDER BY Nmfuncionario"

            '-- Chama rotina de Consulta a Tabela

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                glbCdPessoa = Val(supRetiraRetorno())
                glbnmFuncionario = glbItemSelect

                '-- Passando o Cod...Pessoa, a leitura sera mais direta

                Ler_Pessoa(parTela)
                Exit Sub
            End If
            glbCdPessoa = 0
            glbnmFuncionario = ""
            GlbDarExitSub = "S"
        End If
    End Sub


    ''' <summary>
    ''' Prepares the form, reads the branch linked to Empresa for the default address scope, and
    ''' then loads any stored responsible.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo trata_erro

        ajustaPropriedadesPadrao(Me)
        LimpaFormNovo(Me)

        glbSQL = "SELECT Filial.CdMunicipio, Filial.cdPais, Filial.cdUF"
        glbSQL = glbSQL & " FROM Empresa, Filial"
        glbSQL = glbSQL & " WHERE Empresa.CdFilial = Filial.CdFilial"
        ' If the branch query cannot be opened, the handler stops with the screen blank and
        ' LeituraResponsavel is never called.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEmpresa) Then Exit Sub
        ' With no branch row, the user is warned, the recordset is closed and F4 is sent; the
        ' stored responsible is not read.
        If snpEmpresa.EOF Then
            supSMsgBox("Falta Cadastramento da Filial Matriz.", vbExclamation + vbOKOnly)
            snpEmpresa.Close()
            SendKeys("{F4}", False)
            Exit Sub
        End If
        ' The branch's country and UF become the default scope for the municipality, street and
        ' neighbourhood lookups, until a city or person selection changes them.
        LocCdPaisLogradouro = snpEmpresa("cdPais").Value
        LocCdUFLogradouro = snpEmpresa("cdUF").Value


        Call LeituraResponsavel()
        glbCdAtivo = 0

        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        '-------------------------------------------------------------------------------
        '19/06/2009 - Esta alteração foi feita para que na consulta que foi enviada pelo
        'Banco em 06/06/2009 , ao setar os objetos para NOTHING ao descarregar o form, não fosse
        'gerado nenhuma exceção ao setar para Nothing no SUCombo.vb na classe dao.
        '--------------------------------------------------------------------------------
        Try
            ' The Try swallows any error from Close, for example when Form_Load already closed
            ' snpEmpresa on its empty-branch path.
            Me.snpEmpresa.Close()
        Catch
        End Try
        '--------------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Clears the address part and disables Grava and Exclui. It then resets the identity part
    ''' (name, matrícula, contract) according to how it was filled.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        ' DoEvents6 lets pending UI messages run before the fields are cleared.
        VBLibrary.VB6Methods.DoEvents6()

        mskNrCpf.Text = ""
        txtCdCidadeLogradouro.Text = ""
        lblNmCidadeLogradouro.Caption = ""
        lblNmPais.Caption = ""
        mskCdLogradouro.Text = ""
        mskDsEndereco.Text = ""
        mskNrEndereco.Text = ""
        txtDsComplLogradouro.Text = ""
        mskBairro.Text = ""
        lblNmBairro.Caption = ""
        mskcdCep.Text = ""
        locResponsExiste = 0
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False


        '-- Inicializa o Nome Funcionario

        If txtCdMatricula.Enabled = False Then
            ' A disabled matrícula comes from a stored row or from a locked manual entry. The
            ' three fields are re-enabled, and focus goes to the matrícula if it still holds text,
            ' otherwise to a blanked name.
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            mskSqContrato.Enabled = True
            locResponsExiste = 0
            If txtCdMatricula.Text = "" Then
                glbnmFuncionario = ""
                txtNmFuncionario.Text = ""
                supVoltaCampo(txtNmFuncionario)
            Else
                supVoltaCampo(txtCdMatricula)
            End If
        ElseIf txtCdMatricula.Text <> "" Or Val(txtCdMatricula.Text) > 0 Then
            ' A typed matrícula clears the name, matrícula and contract fields together with every
            ' global the lookups set, and focus returns to the name.
            txtNmFuncionario.Text = ""
            txtCdMatricula.Text = ""
            mskSqContrato.Text = ""
            glbCdMatricula = ""
            glbSqContrato = 0
            GlbDarExitSub = ""
            glbCdPessoa = 0

            txtNmFuncionario.Enabled = True
            locResponsExiste = 0

            '16/02/2005
            glbnmFuncionario = ""
            glbCdPessoa = 0
            glbCdMatricula = ""
            glbSqContrato = 0
            GlbDarExitSub = ""
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            mskSqContrato.Enabled = True

            supVoltaCampo(txtNmFuncionario)
        ElseIf txtNmFuncionario.Enabled = False Then
            ' Only the name was locked, which msksqContrato_Leave does for a person entered
            ' without matrícula. The same full reset applies.
            glbnmFuncionario = ""
            glbCdMatricula = ""
            glbSqContrato = 0
            GlbDarExitSub = ""
            glbCdPessoa = 0
            txtCdMatricula.Text = ""
            mskSqContrato.Text = ""
            txtNmFuncionario.Text = ""
            txtNmFuncionario.Enabled = True
            locResponsExiste = 0
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            mskSqContrato.Enabled = True
            supVoltaCampo(txtNmFuncionario)
        Else
            ' Otherwise only the name text is blanked and focused; the globals keep their values.
            txtNmFuncionario.Text = ""
            supVoltaCampo(txtNmFuncionario)
        End If

    End Sub
    ''' <summary>
    ''' Fills the screen from the Pessoa row selected by glbCdPessoa. Grava permission is set before
    ''' the EOF check, while Exclui permission and the field values follow only when a row exists.
    ''' </summary>
    Private Sub Le_e_Move_Dados_Pessoa()


        Dim snpEndereco As VBLibrary.DAORecordset
        Dim snpLogradouro As VBLibrary.DAORecordset


        '-- Realiza a leitura do Funcionario

        glbSQL = "SELECT * FROM Pessoa WHERE cdPessoa = " & CStr(glbCdPessoa)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpPessoa) Then Exit Sub

        '-- Pode Gravar
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        If snpPessoa.EOF Then
            snpPessoa.Close()
            Exit Sub
        End If

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        txtNmFuncionario.Text = snpPessoa("nmFuncionario").Value
        ' CPF is zero-padded to 11 digits; for example, 1234567890 becomes "01234567890".
        mskNrCpf.Text = VBLibrary.VB6Methods.Format6(snpPessoa("nrCPF").Value, "00000000000", 0, 0)

        LocCdPaisLogradouro = snpPessoa("cdPais").Value
        lblNmPais.Caption = ProcuraPais(LocCdPaisLogradouro)

        LocCdUFLogradouro = snpPessoa("cdUF").Value
        ' Same unpacking as the city lookup: the second value taken after ProcuraUF is appended to
        ' the country label.
        glbItemSelect = ProcuraUF(LocCdPaisLogradouro, LocCdUFLogradouro)

        glbSQL = supRetiraRetorno()
        glbSQL = supRetiraRetorno()

        lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL


        txtCdCidadeLogradouro.Text = snpPessoa("cdMunicipio").Value

        ' The municipality name is read only after country and UF are set, because
        ' LeituraMunicipio is scoped by both.
        lblNmCidadeLogradouro.Caption = LeituraMunicipio(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text))

        mskCdLogradouro.Text = snpPessoa("cdLogradouro").Value

        LocNrSegmento = snpPessoa("nrSegmento").Value

        '-- Le Endereco da Pessoa

        glbSQL = "SELECT * FROM EnderecoPessoa WHERE CdPessoa = " & snpPessoa("cdPessoa").Value

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEndereco) Then Exit Sub

        ' Address text, neighbourhood and CEP come from the person's own EnderecoPessoa row when
        ' one exists. Otherwise they are rebuilt from the PosicaoLogradouro segment of the
        ' person's street, with the address formed as street type, a space, and the street name.
        If Not snpEndereco.EOF Then
            mskDsEndereco.Text = snpEndereco("dsEndereco").Value
            mskBairro.Text = snpEndereco("cdBairro").Value
            mskcdCep.Text = snpEndereco("cdCep").Value
        Else
            '-- Realiza a leitura do Logradouro e Bairro
            glbSQL = "SELECT * FROM PosicaoLogradouro where cdPais = " & LocCdPaisLogradouro & " and cdUF = " & LocCdUFLogradouro & " and cdMunicipio = " & Val(txtCdCidadeLogradouro.Text) & " and CdLogradouro = " & Val(mskCdLogradouro.Text) & " and NrSegmento = " & LocNrSegmento & ""

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpLogradouro) Then Exit Sub
            If Not snpLogradouro.EOF Then
                mskDsEndereco.Text = ProcuraTpLogradouro(snpLogradouro("cdTipoLogradouro").Value) & " " & RTrim(ProcuraLogradouro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(mskCdLogradouro.Text)))
                mskBairro.Text = snpLogradouro("cdBairro").Value
                mskcdCep.Text = snpLogradouro("cdCep").Value
            End If
            snpLogradouro.Close()
        End If
        snpEndereco.Close()

        ' Complement and house number always come from Pessoa, whichever source supplied the rest
        ' of the address.
        txtDsComplLogradouro.Text = snpPessoa("DsComplLogradouro").Value
        mskNrEndereco.Text = snpPessoa("NrEndereco").Value


        ' The neighbourhood name is looked up last, so it matches whichever source set mskBairro.
        lblNmBairro.Caption = ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(mskBairro.Text))


        snpPessoa.Close()

    End Sub

    ''' <summary>
    ''' Loads whatever DORVOLIXResponsavel holds and displays only its first row. Exclui is enabled
    ''' by permission only when a row exists, and Grava by permission either way.
    ''' </summary>
    Private Sub LeituraResponsavel()

        glbSQL = "SELECT * FROM DORVOLIXResponsavel"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpResponsavel) Then Exit Sub

        If Not snpResponsavel.EOF Then

            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            ' True stored in a Short is -1. Any non-zero value makes the Enter and Leave handlers
            ' of name, matrícula and contract return at once, and the three fields are disabled
            ' below.
            locResponsExiste = True
            Call MostraDadosResponsavel()
            Call MoveEndereco()

            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False

        Else
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            mskSqContrato.Enabled = True

            locResponsExiste = 0

        End If

        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        snpResponsavel.Close()
        ' glbnmFuncionario is set to the displayed name, which is blank when nothing was stored.
        glbnmFuncionario = txtNmFuncionario.Text

    End Sub


    Private Sub Ler_Pessoa(ByVal parTela As VBLibrary.VB6Form)
        On Error GoTo trata_erro

        glbSQL = "SELECT * FROM Pessoa WHERE cdPessoa = " & CStr(glbCdPessoa)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, GlbSnpPessoa) Then
            Exit Sub
        End If

        If GlbSnpPessoa.EOF Then
            glbCdPessoa = 0
            glbnmFuncionario = ""
            GlbSnpPessoa.Close()
            Exit Sub
        End If

        glbnmFuncionario = GlbSnpPessoa("nmFuncionario").Value

        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Reads the current snpResponsavel row, so it must run before LeituraResponsavel closes the
    ''' recordset.
    ''' </summary>
    Private Sub MostraDadosResponsavel()

        txtNmFuncionario.Text = snpResponsavel("nmResponsavel").Value
        ' A matrícula of 0 leaves the field text as it was, while glbCdMatricula still takes the
        ' stored value. A positive one is shown with the mask "######-#", so 1234567 becomes
        ' "123456-7".
        If snpResponsavel("cdMatricula").Value > 0 Then
            txtCdMatricula.Text = VBLibrary.VB6Methods.Format6(snpResponsavel("cdMatricula").Value, "######-#", 0, 0)
        End If
        glbCdMatricula = snpResponsavel("cdMatricula").Value
        mskSqContrato.Text = snpResponsavel("sqContrato").Value

        mskNrCpf.Text = snpResponsavel("nrCPF").Value

        txtCdCidadeLogradouro.Text = snpResponsavel("cdMunicipio").Value
        lblNmCidadeLogradouro.Caption = ProcuraMunicipio(snpResponsavel("cdPais").Value, snpResponsavel("cdUF").Value, snpResponsavel("cdMunicipio").Value)

    End Sub

    ''' <summary>
    ''' Copies the stored address into the screen and the Loc variables. Zero codes turn into 0 or
    ''' the text "0" with blank names, so the ProcuraPais, ProcuraUF, LeituraMunicipio and
    ''' ProcuraBairro lookups run only for non-zero codes.
    ''' </summary>
    Private Sub MoveEndereco()


        ' Country is set first because the UF, municipality and neighbourhood lookups below are
        ' scoped by LocCdPaisLogradouro.
        If snpResponsavel("cdPais").Value = 0 Then
            LocCdPaisLogradouro = 0
            lblNmPais.Caption = ""
        Else
            LocCdPaisLogradouro = snpResponsavel("cdPais").Value
            lblNmPais.Caption = ProcuraPais(LocCdPaisLogradouro)
        End If

        If snpResponsavel("cdUF").Value = 0 Then
            LocCdUFLogradouro = 0
        Else
            LocCdUFLogradouro = snpResponsavel("cdUF").Value
            glbItemSelect = ProcuraUF(LocCdPaisLogradouro, LocCdUFLogradouro)

            glbSQL = supRetiraRetorno()
            glbSQL = supRetiraRetorno()
            lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL

        End If

        If snpResponsavel("cdMunicipio").Value = 0 Then
            txtCdCidadeLogradouro.Text = "0"
            lblNmCidadeLogradouro.Caption = " "
        Else
            txtCdCidadeLogradouro.Text = snpResponsavel("cdMunicipio").Value
            lblNmCidadeLogradouro.Caption = LeituraMunicipio(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text))

        End If

        '-- Le Endereco da Pessoa

        mskDsEndereco.Text = snpResponsavel("dsEndereco").Value

        txtDsComplLogradouro.Text = snpResponsavel("DsComplemento").Value
        If snpResponsavel("NrEndereco").Value = 0 Then
            mskNrEndereco.Text = "0"
        Else
            mskNrEndereco.Text = snpResponsavel("NrEndereco").Value
        End If

        If snpResponsavel("cdBairro").Value = 0 Then
            mskBairro.Text = "0"
            lblNmBairro.Caption = ""
        Else
            mskBairro.Text = snpResponsavel("cdBairro").Value
            lblNmBairro.Caption = ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(mskBairro.Text))

        End If

        If snpResponsavel("cdCep").Value = 0 Then
            mskcdCep.Text = "0"
        Else
            mskcdCep.Text = snpResponsavel("cdCep").Value
        End If
        ' Street and segment default to 0 and are taken from the row only when cdLogradouro is
        ' positive. A catalogued street also locks address, neighbourhood and CEP, as
        ' mskCdLogradouro_Leave does when it finds a segment.
        mskCdLogradouro.Text = "0"
        LocNrSegmento = 0

        If snpResponsavel("cdLogradouro").Value > 0 Then
            mskCdLogradouro.Text = snpResponsavel("cdLogradouro").Value
            LocNrSegmento = snpResponsavel("nrSegmento").Value
        End If

        If snpResponsavel("cdLogradouro").Value > 0 Then
            mskDsEndereco.Enabled = False
            mskBairro.Enabled = False
            mskcdCep.Enabled = False
        End If

    End Sub

    Private Sub mskCdLogradouro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdLogradouro.KeyDown
        On Error GoTo trata_erro

        Select Case KeyCode

            Case 113 ' F2

        End Select

        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Resolves a street code into segment data. Code 0 means a free-typed address, a known street
    ''' with segments fills and locks the address fields, and an unknown code is refused.
    ''' </summary>
    Private Sub mskCdLogradouro_Leave() Handles mskCdLogradouro.Leave

        Dim locNomeLogradouro As String

        On Error GoTo trata_erro


        If Not supValidaCampo(mskCdLogradouro) Then
            Exit Sub
        End If

        'Tratamento da exceção de quando o
        'sistema detectou que o mskCdLogradouro
        'estava vazio. Não causou exceção
        If mskCdLogradouro.Text = "" Then
            ' An empty field becomes "0" so that the free-address branch below handles it.
            mskCdLogradouro.Text = "0"
        End If

        ' A non-zero code equal to the last one processed (for example, 57 typed again after 57)
        ' returns early; a new code is remembered in locLogradouroAnt.
        If Val(mskCdLogradouro.Text) <> 0 Then

            '-- Se o valor nao mudou, nao ha necessidade de refazer o processo

            If Val(mskCdLogradouro.Text) = locLogradouroAnt Then Exit Sub
            locLogradouroAnt = mskCdLogradouro.Text

        End If

        ' Fields locked by an earlier street are unlocked, cleared and focused. If they were
        ' already editable, nothing is touched.
        If Val(mskCdLogradouro.Text) = 0 Then
            '-- Permite que o usuario digite um logradouro livre

            If mskDsEndereco.Enabled = False Then
                mskDsEndereco.Enabled = True
                mskBairro.Enabled = True
                mskcdCep.Enabled = True
                mskDsEndereco.Text = ""
                mskBairro.Text = ""
                lblNmBairro.Caption = ""
                mskcdCep.Text = ""
                supVoltaCampo(mskDsEndereco)
            End If
            Exit Sub
        Else
            ' A street that does not exist for the current country, UF and city stops the handler
            ' with a warning and refocuses the field.
            locNomeLogradouro = ProcuraLogradouro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), mskCdLogradouro.Text)
            If locNomeLogradouro = "" Then
                supSMsgBox("Logradouro não Cadastrado!", vbExclamation)
                supVoltaCampo(mskCdLogradouro)
                Exit Sub
            End If

            ' The segment count decides the path. With no segment row, nothing more is done apart
            ' from closing the recordset.
            glbSQL = "SELECT TOP 1 * FROM PosicaoLogradouro WHERE CdPais = " & LocCdPaisLogradouro & " and cdUf = " & LocCdUFLogradouro & " and cdMunicipio = " & Val(txtCdCidadeLogradouro.Text) & " and CdLogradouro = " & Val(mskCdLogradouro.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, SnpPosicaoLograd) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not SnpPosicaoLograd.EOF Then
                SnpPosicaoLograd.Close()
                glbSQL = "SELECT TOP 2 * FROM PosicaoLogradouro WHERE CdPais = " & LocCdPaisLogradouro & " and cdUf = " & LocCdUFLogradouro & " and cdMunicipio = " & Val(txtCdCidadeLogradouro.Text) & " and CdLogradouro = " & Val(mskCdLogradouro.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, SnpPosicaoLograd) Then
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                Else
                    ' MoveLast makes RecordCount reflect the fetched rows, which TOP 2 caps at 2.
                    ' Two rows mean several segments, so ConsultaPosicao asks the user; otherwise
                    ' the single segment is re-read with TOP 1 and its number taken directly.
                    SnpPosicaoLograd.MoveLast(0)
                    If SnpPosicaoLograd.RecordCount = 2 And Not SnpPosicaoLograd.EOF Then
                        SnpPosicaoLograd.Close()
                        ConsultaPosicao()
                    Else
                        SnpPosicaoLograd.Close()
                        glbSQL = "SELECT TOP 1 * FROM PosicaoLogradouro WHERE CdPais = " & LocCdPaisLogradouro & " and cdUf = " & LocCdUFLogradouro & " and cdMunicipio = " & Val(txtCdCidadeLogradouro.Text) & " and CdLogradouro = " & Val(mskCdLogradouro.Text)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, SnpPosicaoLograd) Then
                            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        Else
                            LocNrSegmento = SnpPosicaoLograd("nrSegmento").Value
                        End If
                    End If
                    ' When LocNrSegmento is positive, SnpPosicaoLograd holds the chosen segment,
                    ' from either path. Its neighbourhood, CEP, and street type followed by name
                    ' fill the locked fields: type text T and name N give "T N".
                    If LocNrSegmento > 0 Then
                        '-- Efetua leitura do Bairro
                        mskBairro.Text = SnpPosicaoLograd("cdBairro").Value
                        lblNmBairro.Caption = ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), SnpPosicaoLograd("cdBairro").Value)
                        mskcdCep.Text = SnpPosicaoLograd("cdCep").Value
                        LocNrSegmento = SnpPosicaoLograd("nrSegmento").Value

                        mskDsEndereco.Text = RTrim(ProcuraTpLogradouro(SnpPosicaoLograd("cdTipoLogradouro").Value)) & " " & RTrim(locNomeLogradouro)
                        mskDsEndereco.Enabled = False
                        mskBairro.Enabled = False
                        mskcdCep.Enabled = False
                        supVoltaCampo(mskNrEndereco)
                    Else
                        ' Without a segment, focus still moves to the house number and the address
                        ' fields keep their current state.
                        supVoltaCampo(mskNrEndereco)
                    End If
                End If
            End If
            SnpPosicaoLograd.Close()

        End If
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The name is required before the CPF is checked. A blank or all-zero CPF is cleared and
    ''' accepted without the digit check, while any other value must pass supValidaCPF before Grava
    ''' is re-enabled by permission.
    ''' </summary>
    Private Sub mskNrCpf_Leave() Handles mskNrCpf.Leave

        On Error GoTo trata_erro

        If Not supValidaCampo(mskNrCpf) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtNmFuncionario) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskNrCpf) Then
            mskNrCpf.Text = ""
            Exit Sub
        End If

        '-- Se CPF informado for Branco ou zerado nao faz consistencia
        If mskNrCpf.Text = "" Or Val(mskNrCpf.Text) = 0 Then
            mskNrCpf.Text = ""
            Exit Sub
        End If

        If Not supValidaCPF(mskNrCpf) Then

            supSMsgBox("Número CPF Inválido!", vbExclamation)
            supVoltaCampo(mskNrCpf)
            Exit Sub
        Else
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        End If

        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Skipped while a stored responsible is shown. Otherwise the shared contract Enter logic runs
    ''' only when a matrícula has been typed.
    ''' </summary>
    Private Sub mskSqContrato_Enter() Handles mskSqContrato.Enter
        On Error GoTo trata_erro

        If locResponsExiste Then
            Exit Sub
        End If

        If txtCdMatricula.Text <> "" Then

            '-- Inicializa subrotina
            Objeto_mskSqContrato_Enter(Me)

        End If
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub msksqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskSqContrato.KeyDown
        On Error GoTo trata_erro

        Objeto_msksqContrato_KeyDown(Me, KeyCode)
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Skipped while a stored responsible is shown, because the identity fields are locked then.
    ''' </summary>
    Private Sub msksqContrato_Leave() Handles mskSqContrato.Leave

        On Error GoTo trata_erro

        If locResponsExiste Then
            Exit Sub
        End If


        ' With no matrícula, the person is entered by hand: name, matrícula and contract are
        ' locked, Grava is enabled by permission, and focus moves to CPF. Inicializacao_de_Campos
        ' later recognises this state by the disabled name.
        If txtCdMatricula.Text = "" Then
            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            supVoltaCampo(mskNrCpf)
            Exit Sub
        End If

        '-- Leitura Contrato que esta ligado esta pessoa Clinica/Acompanhante

        If Not Objeto_msksqContrato_Leave(Me, "Responsável") Then Exit Sub

        ' Runs only when Objeto_msksqContrato_Leave returns True; Le_e_Move_Dados_Pessoa then
        ' reads the person given by glbCdPessoa.
        Call Le_e_Move_Dados_Pessoa()

        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Country and UF fall back to the branch values from snpEmpresa when they are still 0, and the
    ''' UF only when the branch UF is positive. This relies on snpEmpresa staying open from
    ''' Form_Load. The three values are then captured for the Leave comparison.
    ''' </summary>
    Private Sub txtCdCidadeLogradouro_Enter() Handles txtCdCidadeLogradouro.Enter

        On Error GoTo trata_erro

        If LocCdPaisLogradouro = 0 Then
            LocCdPaisLogradouro = snpEmpresa("cdPais").Value
        End If
        If LocCdUFLogradouro = 0 And snpEmpresa("cdUF").Value > 0 Then
            LocCdUFLogradouro = snpEmpresa("cdUF").Value
        End If

        loccdPaisAnt = LocCdPaisLogradouro
        loccdUFAnt = LocCdUFLogradouro
        locCdMunicipioAnt = Val(txtCdCidadeLogradouro.Text)

        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub txtCdCidadeLogradouro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdCidadeLogradouro.KeyDown

        On Error GoTo trata_erro
        Select Case KeyCode
            Case 113 ' F2

        End Select
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub txtCdCidadeLogradouro_KeyPress(ByRef KeyAscii As Short) Handles txtCdCidadeLogradouro.KeyPress
        On Error GoTo trata_erro

        '-- Aceita somente numeros no campo

        If KeyAscii = 8 Or (KeyAscii >= 48 And KeyAscii <= 57) Then Exit Sub

        KeyAscii = 0

        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Does nothing when country, UF and city still equal the values captured on Enter.
    ''' </summary>
    Private Sub txtCdCidadeLogradouro_Leave() Handles txtCdCidadeLogradouro.Leave

        On Error GoTo trata_erro

        If Not supValidaCampo(txtCdCidadeLogradouro) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtCdCidadeLogradouro) Then
            Exit Sub
        End If

        If loccdPaisAnt = LocCdPaisLogradouro And loccdUFAnt = LocCdUFLogradouro And locCdMunicipioAnt = Val(txtCdCidadeLogradouro.Text) Then

            '-- Se o valor nao mudou, nao ha necessidade de refazer o processo
            Exit Sub
        End If

        If txtCdCidadeLogradouro.Text <> "" Then
            ' ConsultaCidade resolves the typed code. An empty result asks the user to choose a
            ' municipality. A match is unpacked in the same order as in
            ' txtCdCidadeLogradouro_ButtonClick and can change both country and UF.
            glbItemSelect = ConsultaCidade(txtCdCidadeLogradouro.Text)
            If glbItemSelect = "" Then
                supSMsgBox("Indique qual Município que deseja.", vbExclamation)
                supVoltaCampo(txtCdCidadeLogradouro)
            Else
                txtCdCidadeLogradouro.Text = supRetiraRetorno()
                lblNmCidadeLogradouro.Caption = supRetiraRetorno()
                LocCdUFLogradouro = Val(supRetiraRetorno())
                LocCdPaisLogradouro = Val(supRetiraRetorno())
                lblNmPais.Caption = ProcuraPais(LocCdPaisLogradouro)
                glbItemSelect = ProcuraUF(LocCdPaisLogradouro, LocCdUFLogradouro)
                glbSQL = supRetiraRetorno()
                glbSQL = supRetiraRetorno()
                lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL
            End If
        End If

        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Shared matrícula Enter logic, skipped while a stored responsible is shown.
    ''' </summary>
    Private Sub txtCdMatricula_Enter() Handles txtCdMatricula.Enter
        On Error GoTo trata_erro

        If locResponsExiste Then
            Exit Sub
        End If
        Objeto_txtCdMatricula_Enter(Me)
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdMatricula.KeyDown
        On Error GoTo trata_erro

        Objeto_txtCdMatricula_KeyDown(Me, KeyCode)
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub txtCdMatricula_KeyPress(ByRef KeyAscii As Short) Handles txtCdMatricula.KeyPress
        On Error GoTo trata_erro
        ' Only backspace (8) and the digits 0 to 9 (48 to 57) reach the field; any other key is
        ' dropped by setting KeyAscii to 0.
        If KeyAscii = 8 Then Exit Sub
        If KeyAscii < 48 Or KeyAscii > 57 Then
            KeyAscii = 0
        End If
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Skips when a stored row is shown or the field is empty; otherwise
    ''' Objeto_Consistir_Campo_TxtCdMatricula checks the matrícula.
    ''' </summary>
    Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave


        On Error GoTo trata_erro

        If locResponsExiste Then
            Exit Sub
        End If
        If txtCdMatricula.Text = "" Then Exit Sub

        '-- Efetua consistencia da Matricula

        Objeto_Consistir_Campo_TxtCdMatricula(Me)
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)

    End Sub


    Private Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNmFuncionario.KeyDown
        On Error GoTo trata_erro

        Objeto_txtNmFuncionario_KeyDown(Me, KeyCode)
        Exit Sub

trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The typed name is kept in locNmFuncionario because Objeto_TxtNmFuncionario may change the
    ''' field.
    ''' </summary>
    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave
        Dim locNmFuncionario As String

        On Error GoTo trata_erro

        If locResponsExiste Then
            Exit Sub
        End If
        locNmFuncionario = txtNmFuncionario.Text

        '22/12/2003 - Incluido parametro
        Objeto_TxtNmFuncionario(Me, 0, "Responsavel")

        ' When GlbDarExitSub comes back non-empty, the saved text is put back and focus goes to
        ' CPF, so a name without a match stays as typed.
        If GlbDarExitSub <> "" Then

            '-- Saida sem conteudo, trata e sai fora

            txtNmFuncionario.Text = locNmFuncionario
            supVoltaCampo(mskNrCpf)
            Exit Sub

        End If

        If txtNmFuncionario.Text = "" Then Exit Sub

        '-- Nome Funcionario retorna com CodPessoa e Matricula/Contrato

        '-- Verifica se veio com Matricula/Contrato
        If Val(glbCdMatricula) = 0 Then
            Exit Sub
        End If

        'Leitura da Pessoa e conseqüente Posicionamento da página no Contexto
        Call Le_e_Move_Dados_Pessoa()


        Exit Sub

trata_erro:

        supTrataErro(Err, Nothing)
    End Sub

End Class
