' Bulk-corrects one column of a chosen register (Pessoa, Contrato, Dependente, DependenteVerba or
' SIOPE) for a filtered set of employees, using a per-form work table to stage the rows. Form_Load
' names and creates the work table. mskcdCampo_Leave reads the field's column name, type, size and
' decimals into fields that every later step depends on, so it must run before any selection,
' print or save. txtNovoValor_Leave rebuilds the work table and calls FuncionarioGeralTabela,
' which fills it with the rows that match the filter and binds it to the grid. sbbButtonBar_Grava
' then runs GravaSeleciona, which rewrites each staged row inside one transaction, and
' sbbButtonBar_Imprime prints the staged rows with lotação and cargo breaks. Most queries share
' the global glbSQL and glbSnapShot, so each step builds and closes its own statement before the
' next one runs.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Public Class clrAcertoDeCampos
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Filter object filled by the selection form that cmdSeleciona_Click opens. funSQLSelecao
    ''' turns it into extra WHERE text, and the report reads its level, page-break and
    ''' cargo-ordering options from it.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim locImprimeTotal As Short

    Dim snpFuncionario As VBLibrary.DAORecordset

    ''' <summary>
    ''' Name of the work table, set once in Form_Load. Every insert, select, delete and drop of
    ''' staged rows goes through this name.
    ''' </summary>
    Dim locNomeTabela As String = ""
    ''' <summary>
    ''' Field type from CampoBaseDadosGerador.tpCampo. "A", "N" and "D" each get their own literal
    ''' formatting in the selection filter, the staged value and the UPDATE; any other code is
    ''' written as quoted text.
    ''' </summary>
    Dim locTipoCampo As String = ""
    ''' <summary>
    ''' Column name with any table prefix removed. It is concatenated directly into SELECT, WHERE
    ''' and UPDATE text.
    ''' </summary>
    Dim LocNomeCampo As String = ""
    ''' <summary>
    ''' Size and decimals of the field. They shape the input masks and decide whether numbers are
    ''' written plain (no decimals) or as quoted US-format text.
    ''' </summary>
    Dim locNrTamanho As Short
    Dim locNrDecimais As Short
    ''' <summary>
    ''' Cargo break state for the report: the previous cargo code, its running total, a pending page
    ''' break, and a flag that makes the next detail line print the cargo heading.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short
    ''' <summary>
    ''' One entry per lotação level, with index 0 holding "Total Geral". Inicializar_Array_De_Niveis
    ''' stores a level number equal to the index, and counts roll from an index into the one below
    ''' it when a break closes.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest level currently open in locTabNiveis.
    ''' </summary>
    Dim locIndNivel As Short
    Dim locImprimeCabecalho As Short

    Dim locTpCalculo As Short
    Dim locPrimeiraVez As Short
    Dim LocMovimento() As typQualquer
    Dim LocVerbas() As typQualquer
    Dim LoccdMatricula As Integer
    Dim locRetorno As Short
    Dim locNomePessoa As String = ""
    Dim LocTamanhoMascara As Short
    Dim loccheca As Short
    Dim locContador As Short
    Dim locMotivo As Short
    Dim ArrayAnterior() As typQualquer
    Dim LocSalario As Double
    Dim locSalarioFaixa As Double
    Dim locSQL As String = ""
    Dim LocCdCargo As Short
    Dim ArrayDescricaoVerbas() As modFixedString.VB6FixedString_20
    Dim ArrayValorVerbas() As typQualquer
    Dim locLen As Short
    ''' <summary>
    ''' Cancel request that FuncionarioGeralTabela polls between employees. It is reset to 0 at the
    ''' start of each selection and set by cmdCancelaProcesso_Click, or by Form_Unload while a
    ''' selection is running.
    ''' </summary>
    Dim loccancelaprocesso As Short
    Dim locNivelCabecalho As Short
    Dim LocMascara As String = ""
    ''' <summary>
    ''' Lotação rows of the organograma, ordered by cdLotacao. The report walks this recordset
    ''' forward alongside the employee rows to detect level breaks.
    ''' </summary>
    Dim snpControleQuebra As VBLibrary.DAORecordset
    Dim locLinha As String = ""
    ''' <summary>
    ''' Recordset over the work table. GravaSeleciona iterates it and the grid is rebound to it on
    ''' MouseUp. Several handlers close it so the grid stops showing a selection that no longer
    ''' applies.
    ''' </summary>
    Dim snpDataControl As VBLibrary.DAORecordset
    ''' <summary>
    ''' True while a selection or save runs. While it is set, Form_Unload refuses to close and
    ''' PodeGravar returns False.
    ''' </summary>
    Private glfProcessando As Boolean

    Private glfHistorico_lazy As clsHistorico
    Private glfAcertoCampos_lazy As clsAcertoCampos
    ''' <summary>
    ''' New vínculo code and its derived contribution flags. They are filled once per save of field
    ''' 254 and appended to every UPDATE.
    ''' </summary>
    Private glftypVinculo As typVinculo
    Dim locString As String = ""

    Public WithEvents cboTabela As SUControls.ISUComboBox
    Public WithEvents mskCdVerba As SUControls.ISUMask
    Public WithEvents mskcdFundoPrevidencia As SUControls.ISUMask
    Public WithEvents trgDataControl As SUControls.ISUGrid
    Public WithEvents mskcdCampo As SUControls.ISUMask
    Public WithEvents lblDsCampo As SUControls.ISULabel
    Public WithEvents chkNulo As SUControls.ISUCheckBox
    Public WithEvents txtValor As SUControls.ISUMask
    Public WithEvents txtNovoValor As SUControls.ISUMask
    Public WithEvents chkOriginal As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents lbllidos As SUControls.ISULabel
    Public WithEvents lblConsiderados As SUControls.ISULabel
    Public WithEvents Label3 As SUControls.ISULabel

    ''' <summary>
    ''' The MarshalAs attributes make the Boolean members marshal as VARIANT_BOOL (-1 or 0) when the
    ''' structure crosses into COM interop.
    ''' </summary>
    Friend Structure typVinculo
        Public cdVinculo As Short
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> _
        Public inContribuiINSS As Boolean
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> _
        Public inContribuiFundo As Boolean
    End Structure

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Created on first read. Setting it to Nothing makes the next read build a fresh instance.
    ''' </summary>
    Private Property glfHistorico As clsHistorico
        Get
            If glfHistorico_lazy Is Nothing Then
                glfHistorico_lazy = New clsHistorico
            End If
            Return glfHistorico_lazy
        End Get
        Set(ByVal value As clsHistorico)
            glfHistorico_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern. GravaSeleciona assigns a new instance per employee and clears it
    ''' afterwards, so each service call starts without state left from the previous row.
    ''' </summary>
    Private Property glfAcertoCampos As clsAcertoCampos
        Get
            If glfAcertoCampos_lazy Is Nothing Then
                glfAcertoCampos_lazy = New clsAcertoCampos
            End If
            Return glfAcertoCampos_lazy
        End Get
        Set(ByVal value As clsAcertoCampos)
            glfAcertoCampos_lazy = value
        End Set
    End Property


    ''' <summary>
    ''' Called for each employee row when cargo breaks are on. On a cargo change it prints the
    ''' previous cargo's total block if its running total is positive, sets locQuebrouCargo so the
    ''' next detail line prints the new cargo heading, and may schedule a page break. Passing 0 at
    ''' the end of the report forces the last cargo's total out.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = -1
                supImprimeLinha("", "")
                locImprimeTotal = 0
                supImprimeLinha("                   Total do Cargo ", "<CR>")
                supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If
            ' A page break is scheduled when the current lotação row is at or above the page-break
            ' level, or when cargo page breaks are requested. It is not scheduled if a page was
            ' just ejected.
            If (snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = -1
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If

    End Sub

    ''' <summary>
    ''' Keeps locTabNiveis in step with the lotação level just read. A deeper level opens a new
    ''' entry. The same level with a different lotação closes the old entry (adding its counts to
    ''' the parent and printing it) and reloads it. A shallower level closes every entry from the
    ''' current one down to the level read.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim locIndNivel2 As Short

        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
        Else
            If locTabNiveis(locIndNivel).Nivel = NivelLido Then
                If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra!cdLotacao.Value Then
                    locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                    locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                    Imprimir_Totais_Por_Nivel(locIndNivel)
                    Inicializar_Array_De_Niveis(locIndNivel, 0)
                End If
            Else
                ' Example: locIndNivel 3 and NivelLido 1 visit 3, 2 and 1. Each adds its counts to
                ' the entry below and prints; entries 3 and 2 are blanked and entry 1 is reloaded
                ' from the current lotação row. The For counter ends at 0, so locIndNivel becomes
                ' 1. With NivelLido 0 the counter ends at -1 and locIndNivel becomes 0.
                For locIndNivel2 = locIndNivel To NivelLido Step -1
                    If locIndNivel2 > 0 Then
                        locTabNiveis(locIndNivel2 - 1).ValAtu = locTabNiveis(locIndNivel2 - 1).ValAtu + locTabNiveis(locIndNivel2).ValAtu
                        locTabNiveis(locIndNivel2 - 1).reglidos = locTabNiveis(locIndNivel2 - 1).reglidos + locTabNiveis(locIndNivel2).reglidos
                    End If
                    Imprimir_Totais_Por_Nivel(locIndNivel2)
                    If locIndNivel2 > NivelLido Then
                        Inicializar_Array_De_Niveis(locIndNivel2, -1)
                    Else
                        Inicializar_Array_De_Niveis(locIndNivel2, 0)
                    End If
                Next locIndNivel2
                locIndNivel = If(locIndNivel2 >= 0, locIndNivel2 + 1, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Dependente registers show grid columns 4 and 5 (dependent code and name), and only
    ''' DependenteVerba shows the verba box. SIOPE matches no case, so those columns keep their
    ''' previous state. The field and grid are cleared because a field code belongs to one table.
    ''' </summary>
    Public Sub cboTabela_Click()
        mskCdVerba.Visible = False
        mskcdFundoPrevidencia.Visible = False
        Select Case cboTabela.Text
            Case "Pessoa"
                Me.trgDataControl.ColumnVisible(4) = False
                Me.trgDataControl.ColumnVisible(5) = False
                mskCdVerba.Visible = False
                mskCdVerba.Enabled = False
            Case "Contrato"
                Me.trgDataControl.ColumnVisible(4) = False
                Me.trgDataControl.ColumnVisible(5) = False
                mskCdVerba.Visible = False
                mskCdVerba.Enabled = False
            Case "Dependente"
                Me.trgDataControl.ColumnVisible(4) = True
                Me.trgDataControl.ColumnVisible(5) = True
                mskCdVerba.Visible = False
                mskCdVerba.Enabled = False
            Case "DependenteVerba"
                Me.trgDataControl.ColumnVisible(4) = True
                Me.trgDataControl.ColumnVisible(5) = True
                mskCdVerba.Visible = True
                mskCdVerba.Enabled = False
        End Select
        mskCdVerba.Clear()
        mskcdCampo.Clear()
        lblDsCampo.Caption = ""
        ' Any error from clearing the grid is ignored for the rest of the handler.
        On Error Resume Next
        Me.trgDataControl.Clear()
    End Sub

    ''' <summary>
    ''' chkNulo and chkOriginal are mutually exclusive filter modes. Checking "null" disables the
    ''' current-value box and unchecks chkOriginal. The grid is cleared because its rows no longer
    ''' match the chosen filter.
    ''' </summary>
    Public Sub chkNulo_Click()
        txtValor.Enabled = Not chkNulo.Value
        If Not chkNulo.Value Then
            supVoltaCampo(txtValor)
        Else
            supVoltaCampo(txtNovoValor)
        End If
        On Error Resume Next
        trgDataControl.Clear()
        trgDataControl.Refresh(0)
        If chkNulo.Value Then
            chkOriginal.Value = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of chkNulo_Click. The value box is enabled only while filtering by current value, and
    ''' checking this box clears chkNulo.
    ''' </summary>
    Public Sub chkOriginal_Click()
        txtValor.Enabled = chkOriginal.Value
        If chkOriginal.Value Then
            supVoltaCampo(txtValor)
        Else
            supVoltaCampo(txtNovoValor)
        End If
        On Error Resume Next
        trgDataControl.Clear()
        If chkOriginal.Value Then
            chkNulo.Value = False
        End If
    End Sub

    ''' <summary>
    ''' Lookup dialog driven by globals. supConsultaTabela reads glbTituloConsulta, glbCampo, glbSQL
    ''' and the rest, and returns the chosen code in glbItemSelect. glbItemSelect is reset
    ''' afterwards so a later lookup cannot pick up this choice.
    ''' </summary>
    Public Sub mskcdFundoPrevidencia_ButtonClick()
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Fundo de Previdência"
            glbNomeTabela = "TipoFundoPrevidencia"
            glbCampo = "[cdFundoPrevidencia][DsFundoPrevidencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFundoPrevidencia"
            glbSQL = "Select * from TipoFundoPrevidencia"
            supConsultaTabela("", Nothing)
            supVoltaCampo(mskcdFundoPrevidencia)
            If glbItemSelect <> "" Then
                mskcdFundoPrevidencia.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub mskcdFundoPrevidencia_Leave()
        Try
            ' Moving to cboTabela skips validation, so the user can change register without first
            ' fixing this field.
            If Me.Form.ActiveControl6 Is cboTabela Then Exit Sub
            If Not supValidaCampo(mskcdFundoPrevidencia) Then Exit Sub
            If Not supCampoPreenchido(mskcdFundoPrevidencia) Then Exit Sub
            If Not Trim(mskcdFundoPrevidencia.Text) <> "" Then
                supSMsgBox("Selecione o fundo de previdência.", vbExclamation)
                supVoltaCampo(mskcdFundoPrevidencia)
                Exit Sub
            End If

            ' Only existence is checked here. GravaSeleciona reads the code later, when it builds
            ' the vínculo history.
            glbSQL = "Select * from TipoFundoPrevidencia Where cdFundoPrevidencia = " & Val(mskcdFundoPrevidencia.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF Then
                supSMsgBox("Fundo de Previdência não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskcdFundoPrevidencia)
                glbSnapShot.Close()
                Exit Sub
            End If

            glbSnapShot.Close()

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
            End Select
        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Only sets the flag. The running selection sees it at its next DoEvents and jumps to its
    ''' cancel path.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()
        Try
            loccancelaprocesso = True

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Restores the normal pointer over the button while the hourglass is showing, so the
            ' user can aim at it.
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            supVoltaCampo(cmdCancelaProcesso)
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Lists the fields of the selected register's table. The "altera" column is "Sim" when the
    ''' field has a row in TipoRelatorioXCampo for report type 9, which is the same link PodeGravar
    ''' requires before saving. Contrato maps to Funcionario, SIOPE maps to SIOPE_REGISTRO_CONTRATO,
    ''' and any other register name is used as the table name.
    ''' </summary>
    Public Sub mskcdCampo_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Campos do cadastro " & cboTabela.Text
            glbNomeTabela = "CampoBaseDadosGerador"
            glbCampo = "CampoBaseDadosGerador.cdCampo @DsCampo Altera"
            glbNomeColunas = "[Código] [Descrição] [Permite Alteração]"
            glbRetorno = "cdCampo"
            glbSQL = "Select CampoBaseDadosGerador.cdCampo, CampoBaseDadosGerador.dsCampo,"
            glbSQL = glbSQL & " CASE COALESCE(TipoRelatorioXCampo.cdTipoRelatorio ,0) WHEN 0 THEN 'Não' ELSE 'Sim' END  as altera"
            glbSQL = glbSQL & " From CampoBaseDadosGerador"
            glbSQL = glbSQL & " LEFT JOIN TipoRelatorioXCampo ON (TipoRelatorioXCampo.cdCampo = CampoBaseDadosGerador.cdCampo and TipoRelatorioXCampo.cdTiporelatorio = 9)"

            If cboTabela.Text = "Contrato" Then
                glbSQL = glbSQL & " where CampoBaseDadosGerador.nmTabelaDB = 'Funcionario'"
            ElseIf cboTabela.Text = "SIOPE" Then
                glbSQL = glbSQL & " where CampoBaseDadosGerador.nmTabelaDB = 'SIOPE_REGISTRO_CONTRATO'"
            Else
                glbSQL = glbSQL & " where CampoBaseDadosGerador.nmTabelaDB = '" & cboTabela.Text & "'"
            End If

            glbSQL = glbSQL & " order by CampoBaseDadosGerador.dsCampo"
            supConsultaTabela("", Nothing)
            supVoltaCampo(mskcdCampo)
            If glbItemSelect <> "" Then
                mskcdCampo.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                ' Sending TAB moves focus off the box, which fires mskcdCampo_Leave and loads the
                ' field's metadata.
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Column 1 is unbound and shows the matrícula with its last digit split off: 12345 becomes
    ''' "1234-5".
    ''' </summary>
    Public Sub trgDataControl_FetchUnBound(ByRef Row As Integer, ByRef Col As Short, ByRef BookMark As Object, ByRef Value As String) Handles trgDataControl.FetchUnBound
        Try
            Select Case Col
                Case Is = 1
                    Value = VB6Methods.Format6(trgDataControl.Recordset!cdMatricula.Value, "#-#", 0, 0)
            End Select
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' For the "Número Registro" field, only digits (ASCII 48 to 57) and backspace (8) pass.
    ''' Setting KeyAscii to 0 discards any other key.
    ''' </summary>
    Public Sub txtNovoValor_KeyPress(ByRef KeyAscii As Short)
        Try
            If lblDsCampo.Caption = "Número Registro" Then
                If KeyAscii <> 8 Then
                    If Not (KeyAscii > 47 And KeyAscii < 58) Then
                        KeyAscii = 0
                    End If
                End If
            End If
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Offers the distinct current values of the selected column as choices. LocNomeCampo must
    ''' already be set by mskcdCampo_Leave, otherwise the query names no column.
    ''' </summary>
    Public Sub txtValor_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            If Trim(mskcdCampo.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(mskcdCampo)
                Exit Sub
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Consulta " & lblDsCampo.Caption
                If Me.cboTabela.Text = "Contrato" Then
                    glbNomeTabela = "Funcionario"
                ElseIf Me.cboTabela.Text = "SIOPE" Then
                    glbNomeTabela = "SIOPE_REGISTRO_CONTRATO"
                Else
                    glbNomeTabela = cboTabela.Text
                End If

                glbCampo = "[CampoX]"
                glbTamanhoColunas = "20"
                glbNomeColunas = "[Conteúdo]"
                glbRetorno = "CampoX"
                If Me.cboTabela.Text = "Contrato" Then
                    glbSQL = "Select distinct(" & LocNomeCampo & ") as CampoX from Funcionario"
                ElseIf Me.cboTabela.Text = "SIOPE" Then
                    glbSQL = "Select distinct(" & LocNomeCampo & ") as CampoX from SIOPE_REGISTRO_CONTRATO"
                Else
                    glbSQL = "Select distinct(" & LocNomeCampo & ") as CampoX from " & cboTabela.Text
                End If

                glbSQL = glbSQL & " order by CampoX"
                supConsultaTabela("", Nothing)
                If glbItemSelect <> "" Then
                    txtValor.Text = glbItemSelect
                    glbItemSelect = VB6VariantMethods.Null6
                    supVoltaCampo(txtValor)
                End If
            End If
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub mskCdVerba_ButtonClick()
        Try
            ' Platform 1 opens the lookup by database name; the other platforms use the ODBC
            ' connect string.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            glbTituloConsulta = "Verba Instalação Dependente"
            glbNomeTabela = "InstalacaoDependente"
            glbCampo = "[cdVerba][DsVerba]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            ' Only verbas registered in InstalacaoDependente are offered, which is the same table
            ' mskCdVerba_Leave checks.
            glbSQL = "Select InstalacaoDependente.cdVerba, Verba.dsVerba from InstalacaoDependente, verba where InstalacaoDependente.cdVerba = Verba.cdVerba "
            supConsultaTabela("", Nothing)
            supVoltaCampo(mskCdVerba)
            If glbItemSelect <> "" Then
                mskCdVerba.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Save entry point. It refuses fields that lack the report-type link PodeGravar checks. For
    ''' field 254 it asks a question, and answering Yes cancels the save. glfProcessando stays True
    ''' during GravaSeleciona so the form cannot be unloaded mid-transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try
            sbbButtonBar.Enabled = False
            If Not PodeGravar() Then
                supSMsgBox("O conteúdo deste campo não pode ser alterado.", vbExclamation)
                glfProcessando = False
                sbbButtonBar.Enabled = True
                Exit Sub
            End If

            If mskcdCampo.Text = "254" Then
                If supFMsgBox("ATENÇÃO: A rotina de Acerto de Campos não poderá ser revertida, somente com a restauração de um backup do banco de dados anterior." & _
                                Chr(13) & "Deseja cancelar a execução da rotina?", vbYesNo, 2) = vbYes Then
                    sbbButtonBar.Enabled = True
                    Exit Sub
                End If
            End If

            glfProcessando = True
            pnlAviso.Caption = "Aguarde... "
            pnlAviso.Visible = True
            pnlAviso.BringToFront()
            GravaSeleciona()
            glfProcessando = False
            sbbButtonBar.Enabled = True
            pnlAviso.Visible = False
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Prints the staged rows. The work table is ordered by cargo before or after the lotação
    ''' prefix, depending on the cargo-sequence options, and then by name or matrícula.
    ''' locNivelCabecalho is the larger of the totalization and page-break levels: levels 2 and 3
    ''' give 3. LocTamanhoMascara becomes the length of a lotação code cut at that level.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Me.dadosSelecaoFuncionario.cdOrganograma = 0 Then
                Me.dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            LocMascara = ProcuraMascaraLotacao(CStr(Me.dadosSelecaoFuncionario.cdOrganograma))

            locNivelCabecalho = If(Me.dadosSelecaoFuncionario.nrNivelTotalizacao > Me.dadosSelecaoFuncionario.nrNivelSaltoPagina, Me.dadosSelecaoFuncionario.nrNivelTotalizacao, Me.dadosSelecaoFuncionario.nrNivelSaltoPagina)
            Me.LocTamanhoMascara = 0
            If locNivelCabecalho > 0 Then
                Me.LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(CStr(Me.dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
            End If

            glbSQL = "Select * from " & locNomeTabela
            glbSQL = glbSQL & " ORDER BY "
            If (Me.dadosSelecaoFuncionario.inOpcaoQuebraCargo And Me.dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                glbSQL = glbSQL & "CdCargo,"
            End If
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & "cdLotacao, left(cdLotacao, " & CStr(Me.LocTamanhoMascara) & "), "
            End If
            If (Me.dadosSelecaoFuncionario.inOpcaoQuebraCargo And Me.dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                glbSQL = glbSQL & "CdCargo,"
            End If
            If Me.dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " NmFuncionario, cdmatricula, SqContrato"
            Else
                glbSQL = glbSQL & " cdmatricula, SqContrato "
            End If
            ' Every exit from here on passes through L_Fecha, which closes snpFuncionario.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2, glbPlataforma, snpFuncionario) Then GoTo L_Fecha

            If snpFuncionario.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
                GoTo L_Fecha
            End If

            'Monta select com os totais ( hierarquia lotações )
            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & CStr(Me.dadosSelecaoFuncionario.cdOrganograma)
            ' Only lotação levels down to the header level are loaded, so level breaks below it
            ' are never seen.
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & CStr(locNivelCabecalho)
            End If
            glbSQL = glbSQL & " order by Lotacao.CdLotacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpControleQuebra) Then GoTo L_Fecha
            If snpControleQuebra.EOF Then
                snpControleQuebra.Close()
                supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
                GoTo L_Fecha
            End If

            ' Column heading line of 132 characters: matrícula right-aligned at 1, name at 14,
            ' dependent name at 45 for dependente registers, and field content at 77. The detail
            ' lines below use the same positions.
            locLinha = Space(132)
            supMontaLinha(locLinha, "Matrícula", 11, "D", 1)
            supMontaLinha(locLinha, "Nome", 31, "E", 14)
            If InStr(cboTabela.Text, "Dependente") > 0 Then
                supMontaLinha(locLinha, "Dependente", 31, "E", 45)
            End If
            supMontaLinha(locLinha, lblDsCampo.Caption, 50, "E", 77)

            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@Altera " & lblDsCampo.Caption & " para: " & Trim(txtNovoValor.Text) & "@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@" & locLinha & "@>", Nothing) Then

                locLinha = Space(132)
                If locNivelCabecalho > 0 Then
                    ' Sized so each level from 0 to locNivelCabecalho has its own entry. With no
                    ' header level, entries 0 and 1 still exist for the grand total.
                    VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
                Else
                    VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
                End If

                locTabNiveis(0).Nivel = 0
                locTabNiveis(0).cdLotacao = ""
                locTabNiveis(0).nome = "Total Geral"

                locTabNiveis(0).reglidos = 0
                locTabNiveis(0).reglidos = 0

                locCdCargoAnterior = 0
                locVlrTotalCargo = 0

                'Primeiro total geral uma quebra
                Analisar_Quebra_De_Nivel(CShort(snpControleQuebra!nrNivel.Value))
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    Analisar_Quebra_De_Cargo(CShort(snpFuncionario!cdCargo.Value))
                End If

                Do While Not snpFuncionario.EOF
                    'Exibe os nomes dos cargos 
                    If locCdCargoAnterior <> snpFuncionario!cdCargo.Value Then
                        ' With cargo-then-lotação ordering, lotações restart for each cargo. The
                        ' lotação cursor is rewound, and every level above 1 is closed and
                        ' printed.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And Me.dadosSelecaoFuncionario.inSeqCargoLotacao Then
                            snpControleQuebra.MoveFirst()
                            Analisar_Quebra_De_Nivel(1)
                        End If
                    End If

                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And Me.dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        Analisar_Quebra_De_Cargo(CShort(snpFuncionario!cdCargo.Value))
                    End If

                    ' Advances the lotação cursor until its code prefix equals the employee's
                    ' prefix, feeding each new level into the break logic. The employee rows are
                    ' ordered by lotação within each cargo block, so the cursor only moves forward
                    ' between rewinds. With locNivelCabecalho 0 the condition is true at once, and
                    ' no lotação break happens.
                    Do While Not (Microsoft.VisualBasic.Left(CStr(snpControleQuebra!cdLotacao.Value), LocTamanhoMascara) = Microsoft.VisualBasic.Left(CStr(snpFuncionario!cdLotacao.Value), LocTamanhoMascara) Or locNivelCabecalho = 0)
                        snpControleQuebra.MoveNext()
                        'Exibe o nome das lotacoes ( hierarquia)
                        Analisar_Quebra_De_Nivel(CShort(snpControleQuebra!nrNivel.Value))
                    Loop

                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And Me.dadosSelecaoFuncionario.inSeqCargoLotacao Then
                        Analisar_Quebra_De_Cargo(CShort(snpFuncionario!cdCargo.Value))
                    End If

                    If locNivelCabecalho > 0 AndAlso locSaltarDePagina Then
                        ' Chr(12) is a form feed; it ejects the page before the headings are
                        ' repeated.
                        supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                        glbSaltouPagina = True
                        locSaltarDePagina = False
                        locImprimeCabecalho = True
                    End If
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If
                    ' After a page eject or a closed total, the lotação headings are reprinted,
                    ' together with the cargo heading when cargo comes first. Without an eject,
                    ' two blank lines separate the blocks instead.
                    If glbSaltouPagina Or locImprimeCabecalho Then
                        locImprimeCabecalho = False
                        If glbSaltouPagina = False Then
                            supImprimeLinha("", "")
                            supImprimeLinha("", "")
                        End If
                        If Me.dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            If Me.dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                            Else
                                Call ImprimeNomeCargo(CShort(snpFuncionario!cdCargo.Value), CStr(snpFuncionario!dsCargo.Value))
                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                            End If
                        Else
                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                    Else
                        If locQuebrouCargo Then
                            Call ImprimeNomeCargo(CShort(snpFuncionario!cdCargo.Value), CStr(snpFuncionario!dsCargo.Value))
                        End If
                    End If


                    supMontaLinha(locLinha, VB6Methods.Format6(snpFuncionario!cdMatricula.Value, "######-#", 0, 0), 8, "D", 1)
                    supMontaLinha(locLinha, CStr(snpFuncionario!sqContrato.Value), 2, "D", 10)
                    supMontaLinha(locLinha, CStr(snpFuncionario!nmFuncionario.Value), 30, "E", 14)
                    If InStr(cboTabela.Text, "Dependente") > 0 Then
                        supMontaLinha(locLinha, CStr(snpFuncionario!nmDependente.Value), 30, "E", 45)
                    End If
                    ' Null content prints as "Nulo". Otherwise the field width is the length of
                    ' the trimmed content, so long values are not cut.
                    supMontaLinha(locLinha, If(IsNull(snpFuncionario!dsConteudo.Value), "Nulo", Trim(CStr(snpFuncionario!dsConteudo.Value))), VB6Methods.Len6(Trim(CStr(snpFuncionario!dsConteudo.Value))), "E", 77)
                    supImprimeLinha(locLinha, "")
                    ' The count goes to the entry of the lotação level the cursor is on. It rolls
                    ' up to lower indexes when that level closes.
                    locTabNiveis(CInt(snpControleQuebra!nrNivel.Value)).reglidos += 1
                    snpFuncionario.MoveNext()
                Loop

                'Totaliza o total da empresa
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    ' Final flush. Level 1 closes every deeper level, cargo 0 forces out the last
                    ' cargo total, and level 0 prints "Total Geral". Without cargo breaks, only
                    ' the level-0 call is needed.
                    Analisar_Quebra_De_Nivel(1)
                    Analisar_Quebra_De_Cargo(0)
                    Analisar_Quebra_De_Nivel(0)
                Else
                    Analisar_Quebra_De_Nivel(0)
                End If

                supFinalizaRelatorio(Nothing)

            End If
L_Fecha:
            snpFuncionario.Close()
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Restores the initial state: controls enabled, filtering by current value selected, Grava and
    ''' Imprime disabled until a new selection, and focus back on the register combo.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        HabilitaObjetos(-1)
        txtValor.Clear()
        txtNovoValor.Clear()
        mskCdVerba.Clear()
        Me.lbllidos.Caption = ""
        Me.lblConsiderados.Caption = ""
        mskcdFundoPrevidencia.Clear()
        mskcdCampo.Clear()
        lblDsCampo.Caption = ""
        chkOriginal.Value = 1
        chkNulo.Value = 0
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Imprime").Enabled = False
        HabilitaObjetosFuncionalidade(0)
        On Error Resume Next
        trgDataControl.Clear()
        cboTabela.ListIndex = 0
        supVoltaCampo(cboTabela)
    End Sub

    ''' <summary>
    ''' Shows the selection form with the same filter object. What the user selects there stays in
    ''' dadosSelecaoFuncionario for the next run of FuncionarioGeralTabela.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' The five register names added here are the values every Select Case on cboTabela.Text tests.
    ''' locPrimeiraVez makes Form_Paint clear the form once.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Me.dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            Me.dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            glfProcessando = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            locPrimeiraVez = -1
            pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
            pnlAviso.ForeColor = System.Drawing.Color.Blue

            ajustaPropriedadesPadrao(Me.Form)

            Me.cboTabela.AddItem("Pessoa", -1)
            Me.cboTabela.AddItem("Contrato", -1)
            Me.cboTabela.AddItem("Dependente", -1)
            Me.cboTabela.AddItem("DependenteVerba", -1)
            Me.cboTabela.AddItem("SIOPE", -1)
            cboTabela.ListIndex = 0

            With Me.trgDataControl
                For iCol As Short = 1 To .Columns
                    .Column(iCol).FetchAttributes = True
                Next
            End With
            Me.trgDataControl.ColumnVisible(4) = False
            Me.trgDataControl.ColumnVisible(5) = False
            Me.trgDataControl.Column(6).Width = 30
            Me.trgDataControl.ColumnStyle(6) = 0
            Me.trgDataControl.Column(6).HeaderFontStyle = 1
            dadosSelecaoFuncionario.dtAte = glbDtRef
            ' The work table name is "TMP" plus the seconds since midnight from Timer6, padded to
            ' six digits. A Timer value of 45296.3 gives "TMP045296".
            locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            ' Without the work table no rows can be staged, so the load stops here.
            If Not TabelaTempCria() Then Exit Sub
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Runs only on the first paint, because locPrimeiraVez is set to 0 right away.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                supLimpaForm(Me.Form)
                supVoltaCampo(cboTabela)
            End If

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            If cmdCancelaProcesso.Visible = True Then
                Cancel = False
            End If
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' While glfProcessando is set, the close is refused. If a selection is running, the close
    ''' becomes a cancel request. Otherwise the grid recordset is closed and the work table and any
    ''' synonym are dropped, ignoring errors.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        If glfProcessando Then
            Cancel = True
        Else
            If cmdCancelaProcesso.Visible = True Then
                loccancelaprocesso = True
            Else
                On Error Resume Next
                snpDataControl.Close()
                TabelaTempDestroi()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Fills the work table with the rows to change. Employees come from Funcionario joined to
    ''' Pessoa, plus the selection filter. For Pessoa and Contrato the field filter is in the SQL
    ''' and each employee gives one row. For the other registers the child rows are read per
    ''' employee and filtered here. lnumdif counts employees that staged at least one row; the table
    ''' is then bound to the grid, and Grava is enabled when a new value is present.
    ''' </summary>
    Private Sub FuncionarioGeralTabela()

        Dim snpFun As VBLibrary.DAORecordset
        Dim snpTemp As VBLibrary.DAORecordset
        Dim lnumreg As Double
        Dim lnumdif As Double
        Dim blAcertaCampos As Short
        Dim cdTipoCampo As String

        cdTipoCampo = ""
        loccancelaprocesso = 0
        ' For an alpha Contrato field, the first Funcionario row is read. If its value is numeric,
        ' cdTipoCampo becomes "N", so a flag column entered as S/N can be filtered as -1 or 0.
        If chkOriginal.Value = 1 AndAlso cboTabela.Text = "Contrato" AndAlso locTipoCampo = "A" Then
            cdTipoCampo = "A"
            glbSQL = "select top 1 " & LocNomeCampo & " From Funcionario"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                If VB6Methods.IsNumeric6(glbSnapShot(LocNomeCampo).Value) Then
                    cdTipoCampo = "N"
                End If
            End If
            glbSnapShot.Close()
        End If
        ReDim LocMovimento(1)
        ' Emptying the work table first stops a re-run from mixing in rows from the previous
        ' selection.
        glbSQL = "DELETE from " & locNomeTabela
        supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma)

        pnlAviso.Caption = "Aguarde... " & "Selecionado Funcionários"
        If Me.dadosSelecaoFuncionario.cdOrganograma = 0 Then
            Me.dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(CStr(Me.dadosSelecaoFuncionario.cdOrganograma))

        locNivelCabecalho = If(Me.dadosSelecaoFuncionario.nrNivelTotalizacao > Me.dadosSelecaoFuncionario.nrNivelSaltoPagina, Me.dadosSelecaoFuncionario.nrNivelTotalizacao, Me.dadosSelecaoFuncionario.nrNivelSaltoPagina)
        Me.LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            Me.LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(CStr(Me.dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If

        glbSQL = "SELECT Pessoa.*, Funcionario.*, Funcionario.cdPessoa as CodigoPessoa FROM Funcionario, Pessoa "
        glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa"

        'MONTA A CLAUSA WHERE
        If chkOriginal.Value = 1 Then
            If cboTabela.Text = "Pessoa" Or cboTabela.Text = "Contrato" Then
                If cboTabela.Text = "Contrato" Then
                    glbSQL = glbSQL & " AND Funcionario." & LocNomeCampo
                Else
                    glbSQL = glbSQL & " AND " & cboTabela.Text & "." & LocNomeCampo
                End If
                Select Case locTipoCampo
                    Case "A"
                        ' Flag fields (name containing "IN", stored as numbers) accept S/N input:
                        ' "S" becomes "= -1" and anything else "= 0". Other alpha values use LIKE
                        ' with quotes doubled, so wildcards the user types still match.
                        If locTipoCampo = "A" And InStr(UCase(LocNomeCampo), "IN") > 0 And Not VB6Methods.IsNumeric6(txtValor.Text) And cdTipoCampo = "N" Then
                            If UCase(txtValor.Text) = "S" Then
                                glbSQL = glbSQL & " = " & "-1"
                            Else
                                glbSQL = glbSQL & " = " & "0"
                            End If
                        Else
                            glbSQL = glbSQL & " like '" & Replace(txtValor.Text, "'", "''") & "'"
                        End If
                    Case "N"
                        glbSQL = glbSQL & " = " & CStr(CDbl(Me.txtValor.Text))
                    Case "D"
                        ' An empty date filter selects rows whose date is null.
                        If txtValor.Text = "" Then
                            glbSQL = glbSQL & " is null"
                        Else
                            glbSQL = glbSQL & " = #" & VB6Methods.Format6(txtValor.Text, "mm/dd/yyyy", 0, 0) & "#"
                        End If
                    Case Else
                        glbSQL = glbSQL & " = '" & Replace(txtValor.Text, "'", "''") & "'"
                End Select
            ElseIf cboTabela.Text = "SIOPE" Then

            End If
        ElseIf chkNulo.Value = 1 Then
            If cboTabela.Text = "Contrato" Then
                glbSQL = glbSQL & " AND Funcionario." & LocNomeCampo
            Else
                glbSQL = glbSQL & " AND " & cboTabela.Text & "." & LocNomeCampo
            End If
            glbSQL = glbSQL & " is null"
        End If

        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        glbSQL = glbSQL & " ORDER BY cdMatricula, sqContrato"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpFun) Then Exit Sub

        Do While snpFun.EOF = False
            lnumreg = lnumreg + 1
            pnlAviso.Caption = CStr(lnumreg) & " de " & CStr(snpFun.RecordCount)
            ' DoEvents lets a click on cmdCancelaProcesso run before the flag is checked.
            VB6Methods.DoEvents6()
            If loccancelaprocesso Then
                GoTo L_Cancela_Processo
            End If
            'Verifica se faz alteracao de campos.
            If cboTabela.Text = "Pessoa" Or cboTabela.Text = "Contrato" Then
                glbSQL = "INSERT INTO " & locNomeTabela & "("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "SqContrato, "
                glbSQL = glbSQL & "nmFuncionario, "
                glbSQL = glbSQL & "cdPessoa, "
                glbSQL = glbSQL & "cdDependente, "
                glbSQL = glbSQL & "nmDependente, "
                glbSQL = glbSQL & "dsConteudo,"
                glbSQL = glbSQL & "cdOrganograma,"
                glbSQL = glbSQL & "cdLotacao,"
                glbSQL = glbSQL & "cdCargo,"
                glbSQL = glbSQL & "tpCampo,"
                glbSQL = glbSQL & "dsCor"
                glbSQL = glbSQL & ") "
                glbSQL = glbSQL & "VALUES ("

                glbSQL = glbSQL & snpFun!cdMatricula.Value
                glbSQL = glbSQL & ", " & snpFun!sqContrato.Value
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpFun!nmFuncionario.Value) & Chr(34)
                glbSQL = glbSQL & ", " & snpFun!CodigoPessoa.Value
                ' cdDependente 0 and a blank dependent name fill the NOT NULL columns and keep the
                ' key (cdMatricula, sqContrato, cdPessoa, cdDependente) unique per contract.
                glbSQL = glbSQL & ", " & "0 "
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                ' Null values are staged as the text "Nulo", which the report also shows.
                If IsNull(snpFun(LocNomeCampo).Value) Then
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Nulo") & Chr(34)
                Else
                    Select Case locTipoCampo
                        Case "A"
                            ' Numeric flag values are staged as "N" for 0 and "S" for anything
                            ' else, matching the S/N input.
                            If locTipoCampo = "A" And VB6Methods.IsNumeric6(snpFun(LocNomeCampo).Value) And InStr(UCase(LocNomeCampo), "IN") > 0 Then
                                If snpFun(LocNomeCampo).Value = 0 Then
                                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                                Else
                                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                                End If
                            Else
                                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(CStr(snpFun(LocNomeCampo).Value)) & Chr(34)
                            End If
                        Case "N"
                            If locNrDecimais = 0 Then
                                glbSQL = glbSQL & ", " & snpFun(LocNomeCampo).Value
                            Else
                                glbSQL = glbSQL & ", " & Chr(34) & supConverteNumeroFormatoAmericano(snpFun(LocNomeCampo).Value) & Chr(34)
                            End If
                        Case "D"
                            glbSQL = glbSQL & "," & "#" & VB6Methods.Format6(snpFun(LocNomeCampo).Value, "dd/mm/yyyy", 0, 0) & "#"
                        Case Else
                            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(CStr(snpFun(LocNomeCampo).Value)) & Chr(34)
                    End Select
                End If
                glbSQL = glbSQL & "," & dadosSelecaoFuncionario.cdOrganograma
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(LeituraLotacao(snpFun!cdlocal.Value, dadosSelecaoFuncionario.cdOrganograma)) & Chr(34)
                glbSQL = glbSQL & "," & snpFun!cdCargo.Value
                ' Flag rows are staged with tpCampo "N". GravaSeleciona reads this to write -1 or
                ' 0 instead of text.
                If locTipoCampo = "A" And VB6Methods.IsNumeric6(snpFun(LocNomeCampo).Value) And InStr(UCase(LocNomeCampo), "IN") > 0 Then
                    glbSQL = glbSQL & ", 'N'"
                Else
                    glbSQL = glbSQL & ", '" & locTipoCampo & "'"
                End If
                glbSQL = glbSQL & ", 'Sim' "
                glbSQL = glbSQL & ")"

                supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma)
                blAcertaCampos = True

            Else
                Select Case cboTabela.Text
                    Case "Pessoa"
                        glbSQL = "Select *, 0 as cdDependente, 'A' as nmDependente from " & cboTabela.Text
                        glbSQL = glbSQL & " Where cdPessoa = " & snpFun!CodigoPessoa.Value
                    Case "Contrato"
                        glbSQL = "Select *, 0 as cdDependente, 'A' as nmDependente from Funcionario"
                        glbSQL = glbSQL & " Where cdPessoa = " & snpFun!CodigoPessoa.Value
                        glbSQL = glbSQL & " and (cdMatricula = " & snpFun!cdMatricula.Value
                        glbSQL = glbSQL & " and sqContrato = " & snpFun!sqContrato.Value & ")"
                    Case "Dependente"
                        glbSQL = "Select * from " & cboTabela.Text
                        glbSQL = glbSQL & " Where cdPessoa = " & snpFun!CodigoPessoa.Value
                    Case "DependenteVerba"

                        glbSQL = "Select dependente.*, dependenteVerba.*, Pessoa.nmPessoa, dependenteVerba.cdVerba "
                        glbSQL = glbSQL & " from  dependenteVerba, dependente, Pessoa"
                        glbSQL = glbSQL & " Where (DependenteVerba.cdMatricula =  " & snpFun!cdMatricula.Value
                        glbSQL = glbSQL & " and DependenteVerba.sqContrato =  " & snpFun!sqContrato.Value & ")"
                        glbSQL = glbSQL & " and DependenteVerba.cdVerba = " & Val(mskCdVerba.Text)
                        glbSQL = glbSQL & " and Dependente.cdDependente = DependenteVerba.cdDependente"
                        glbSQL = glbSQL & " and Dependente.cdPessoa = DependenteVerba.cdPessoa"
                        glbSQL = glbSQL & " and Pessoa.cdPessoa = Dependente.cdPessoaDependente"


                    ' The union adds a placeholder row with id -1 and zero values when the
                    ' contract has no SIOPE record, so those contracts are staged too.
                    ' GravaSeleciona then inserts the record for them.
                    Case "SIOPE"
                        glbSQL = "Select * from SIOPE_REGISTRO_CONTRATO"
                        glbSQL = glbSQL & " Where                        "
                        glbSQL = glbSQL & " cd_Matricula = " & snpFun!cdMatricula.Value
                        glbSQL = glbSQL & " and sq_Contrato = " & snpFun!sqContrato.Value

                        glbSQL = glbSQL & " Union"
                        glbSQL = glbSQL & " Select -1 as id, cdmatricula as cd_matricula, sqcontrato as sq_contrato, 0 as id_siope_categoria_profissional, 0 as id_siope_local,"
                        glbSQL = glbSQL & " 0 as in_situacao_profissional, 0 AS in_segmentacao_atuacao"
                        glbSQL = glbSQL & " From funcionario"
                        glbSQL = glbSQL & " Where                        "
                        glbSQL = glbSQL & " cdMatricula = " & snpFun!cdMatricula.Value
                        glbSQL = glbSQL & " and sqContrato = " & snpFun!sqContrato.Value
                        glbSQL = glbSQL & " and not exists (select cd_matricula from SIOPE_REGISTRO_CONTRATO where SIOPE_REGISTRO_CONTRATO.CD_MATRICULA = " & snpFun!cdMatricula.Value & " and"
                        glbSQL = glbSQL & "                                              SIOPE_REGISTRO_CONTRATO.SQ_CONTRATO = " & snpFun!sqContrato.Value & " ) "

                End Select
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpTemp) Then Exit Sub

                blAcertaCampos = False
                Do While snpTemp.EOF = False
                    ' Code-side filter. Null mode keeps only null values. Current-value mode skips
                    ' nulls and keeps rows equal to txtValor, compared as text, as numbers, or as
                    ' dd/mm/yyyy dates depending on field type.
                    If chkNulo.Value = 1 Then
                        If Not IsNull(snpTemp(LocNomeCampo).Value) Then
                            GoTo L_PRX_TEMP
                        End If
                    ElseIf chkOriginal.Value = 1 Then
                        If IsNull(snpTemp(LocNomeCampo).Value) Then
                            GoTo L_PRX_TEMP
                        Else
                            Select Case locTipoCampo
                                Case "A"
                                    If snpTemp(LocNomeCampo).Value <> txtValor.Text Then
                                        GoTo L_PRX_TEMP
                                    End If
                                Case "N"
                                    If Not CDbl(snpTemp(LocNomeCampo).Value) = CDbl(txtValor.Text) Then
                                        GoTo L_PRX_TEMP
                                    End If
                                Case "D"
                                    If Not VB6Methods.Format6(snpTemp(LocNomeCampo).Value, "dd/mm/yyyy", 0, 0) = VB6Methods.Format6(txtValor.Text, "dd/mm/yyyy", 0, 0) Then
                                        GoTo L_PRX_TEMP
                                    End If
                                Case Else
                                    If snpTemp(LocNomeCampo).Value <> txtValor.Text Then
                                        GoTo L_PRX_TEMP
                                    End If
                            End Select
                        End If
                    End If

                    glbSQL = "INSERT INTO " & locNomeTabela & "("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "SqContrato, "
                    glbSQL = glbSQL & "nmFuncionario, "
                    glbSQL = glbSQL & "cdPessoa, "
                    glbSQL = glbSQL & "cdDependente, "
                    glbSQL = glbSQL & "nmDependente, "
                    glbSQL = glbSQL & "dsConteudo,"
                    glbSQL = glbSQL & "cdOrganograma,"
                    glbSQL = glbSQL & "cdLotacao,"
                    glbSQL = glbSQL & "cdCargo,"
                    glbSQL = glbSQL & "tpCampo,"
                    glbSQL = glbSQL & "dsCor"
                    glbSQL = glbSQL & ") "
                    glbSQL = glbSQL & "VALUES ("

                    glbSQL = glbSQL & snpFun!cdMatricula.Value
                    glbSQL = glbSQL & ", " & snpFun!sqContrato.Value
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpFun!nmFuncionario.Value) & Chr(34)
                    glbSQL = glbSQL & ", " & snpFun!CodigoPessoa.Value
                    If Not cboTabela.Text = "SIOPE" Then
                        ' SIOPE rows have no dependent, so 0 is staged.
                        glbSQL = glbSQL & ", " & snpTemp!CdDependente.Value
                    Else
                        glbSQL = glbSQL & ", " & 0
                    End If
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpFun!NmPessoa.Value) & Chr(34)
                    If IsNull(snpTemp(LocNomeCampo).Value) Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Nulo") & Chr(34)
                    Else
                        Select Case locTipoCampo
                            Case "A"
                                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(CStr(snpTemp(LocNomeCampo).Value)) & Chr(34)
                            Case "N"
                                If locNrDecimais = 0 Then
                                    glbSQL = glbSQL & ", " & snpTemp(LocNomeCampo).Value
                                Else
                                    glbSQL = glbSQL & ", " & Chr(34) & supConverteNumeroFormatoAmericano(snpTemp(LocNomeCampo).Value) & Chr(34)
                                End If
                            Case "D"
                                glbSQL = glbSQL & "," & "#" & VB6Methods.Format6(snpTemp(LocNomeCampo).Value, "dd/mm/yyyy", 0, 0) & "#"
                            Case Else
                                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(CStr(snpTemp(LocNomeCampo).Value)) & Chr(34)
                        End Select
                    End If

                    glbSQL = glbSQL & "," & dadosSelecaoFuncionario.cdOrganograma
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(LeituraLotacao(snpFun!cdlocal.Value, dadosSelecaoFuncionario.cdOrganograma)) & Chr(34)
                    glbSQL = glbSQL & "," & snpFun!cdCargo.Value
                    glbSQL = glbSQL & ", '" & locTipoCampo & "'"
                    glbSQL = glbSQL & ", 'Sim' "
                    glbSQL = glbSQL & ")"
                    supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma)
                    blAcertaCampos = True
L_PRX_TEMP:
                    snpTemp.MoveNext()
                Loop
                snpTemp.Close()
            End If


            ' blAcertaCampos is set whenever the employee staged at least one row, so
            ' lblConsiderados counts employees, not rows.
            If blAcertaCampos Then
                lnumdif = lnumdif + 1
            End If
            snpFun.MoveNext()
        Loop
        lbllidos.Caption = VB6Methods.Format6(snpFun.RecordCount, "##,###", 0, 0)
        snpFun.Close()
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbSQL = "Select * from " & locNomeTabela
        glbSQL = glbSQL & " ORDER BY cdMatricula,sqContrato"
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2, glbPlataforma, snpTemp)
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        If snpTemp.EOF Then
            lbllidos.Caption = ""
            lblConsiderados.Caption = ""
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            supSMsgBox("Não há dados a serem consultados.", vbExclamation)
            snpTemp.Close()
        Else
            trgDataControl.Recordset = snpTemp
            trgDataControl.Refresh(0)
            lblConsiderados.Caption = VB6Methods.Format6(lnumdif, "##,###", 0, 0)
            ' For the listed Contrato fields a warning is shown. If HabilitacaoCalculo has any
            ' type-9 competence earlier than glbDtRef, the new value is cleared, which keeps Grava
            ' disabled below. Otherwise the user must confirm, and answering No also clears it.
            If cboTabela.Text = "Contrato" Then
                glbParametro = True
                Select Case Val(mskcdCampo.Text)
                    Case 54, 55, 66, 67, 260, 269
                        glbParametro = False
                End Select
                If Not CBool(glbParametro) Then
                    supSMsgBox("Alteração só permitida no mês de implantação, sem geração de dados históricos.", vbExclamation)

                    glbSQL = "Select * from HabilitacaoCalculo"
                    glbSQL = glbSQL & " where dtCompetencia < #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "   and tpCalculo = 9"
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)
                    If glbSnapShot.EOF = False Then
                        txtNovoValor.Clear()
                    Else
                        If VB6Methods.MsgBox6("Confirma a alteração?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Mensagem de advertência") = MsgBoxResult.No Then
                            txtNovoValor.Clear()
                        End If
                    End If
                    glbSnapShot.Close()

                End If
            End If

            ' nas outras tabelas sem teste igual a 254 calculo tem que prosseguir
            If Trim(txtNovoValor.Text) = "" Then
                ' Grava stays disabled when there is no new value; otherwise supPermiteGravacao
                ' decides.
                Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
                Exit Sub
            Else
                sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            End If
        End If
        Exit Sub
' Cancel path. It closes the employee query and clears the form; rows already staged remain in the
' work table.
L_Cancela_Processo:
        snpFun.Close()
        glfProcessando = True
        supLimpaForm(Me.Form)
    End Sub

    ''' <summary>
    ''' Applies the new value to every staged row in one transaction. Each row produces an UPDATE on
    ''' the register's table, keyed by the staged codes, or an INSERT for a missing SIOPE record.
    ''' Field 254 also derives contribution flags, may delete the current monthly calculation, and
    ''' writes a vínculo history through clsAcertoCampos. Field 79 writes salary history. The
    ''' DeletaFiltroResultado routines then run per row, and the transaction is committed.
    ''' </summary>
    Private Sub GravaSeleciona()

        Dim snpFunc As VBLibrary.DAORecordset
        Dim snpFunTmp As VBLibrary.DAORecordset
        Dim cont As Object
        Dim strSQLFunc As String
        Dim strMsg As String
        Dim strHistVinculo As Object
        Dim blvinculo As Boolean

        cont = Nothing
        blvinculo = False
        strSQLFunc = ""
        VB6Methods.DoEvents6()
        glbSQL = "Select * from " & locNomeTabela
        glbSQL = glbSQL & " ORDER BY cdMatricula,sqContrato"
        supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2, glbPlataforma, snpDataControl)
        ' Nothing staged means nothing to save, and no transaction is opened.
        If snpDataControl.EOF Then Exit Sub

        InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Every UPDATE, history record and calculation deletion below belongs to this transaction.
        ' A failure in either history step rolls it back.
        supBeginTrans()

        supLogAtualizacao(sbbButtonBar.Menu, "ALT Altera Conteúdo - Tabela: " & Me.cboTabela.Text & " Campo: " & Me.mskcdCampo.Text & " - " & Me.lblDsCampo.Caption & " De: " & Me.txtValor.Text & " Para: " & Me.txtNovoValor.Text)

        ' Field 254 takes its flags from VinculoEmpregaticio.TpINSS. "C", "1", "T" and "2" mark
        ' INSS contribution; "E", "T" and "2" mark fund contribution. So "T" sets both, and any
        ' other value sets neither.
        If Me.mskcdCampo.Text = "254" Then
            glftypVinculo.inContribuiINSS = False
            glftypVinculo.inContribuiFundo = False
            glftypVinculo.cdVinculo = Val(txtNovoValor.Text)

            glbParametro = BuscaDescricao("VinculoEmpregaticio", CStr(glftypVinculo.cdVinculo), "cdVinculoEmpregaticio", "TpINSS", "")
            Select Case glbParametro
                Case "C", "1", "T", "2"
                    glftypVinculo.inContribuiINSS = True
                Case Else
                    glftypVinculo.inContribuiINSS = False
            End Select
            Select Case glbParametro
                Case "E", "T", "2"
                    glftypVinculo.inContribuiFundo = True
                Case Else
                    glftypVinculo.inContribuiFundo = False
            End Select
        End If

        strMsg = ""
        strHistVinculo = Nothing
        Do While snpDataControl.EOF = False
            strSQLFunc = ""
            ' cont starts as Nothing, so the first late-bound addition yields 1 and the progress
            ' reads "1 de N".
            cont = cont + 1
            InstanciaProgressoAtualiza(cont & " de " & snpDataControl.RecordCount, "", "", "", 0)
            If Me.cboTabela.Text = "Contrato" Then
                glbSQL = "UPDATE " & "Funcionario"
            ElseIf Me.cboTabela.Text = "SIOPE" Then
                ' For SIOPE, a missing record turns the change into an INSERT with zero ids. Field
                ' 756 puts the new value in IN_SITUACAO_PROFISSIONAL and field 757 puts it in
                ' in_segmentacao_atuacao.
                glbSQL = "Select top 1 * from SIOPE_REGISTRO_CONTRATO"
                glbSQL = glbSQL & " WHERE cd_Matricula = " & snpDataControl!cdMatricula.Value
                glbSQL = glbSQL & " AND Sq_contrato = " & snpDataControl!sqContrato.Value
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpFunTmp)
                If snpFunTmp.EOF Then
                    strSQLFunc = " INSERT INTO SIOPE_REGISTRO_CONTRATO (CD_MATRICULA, SQ_CONTRATO, ID_SIOPE_CATEGORIA_PROFISSIONAL, ID_SIOPE_LOCAL, IN_SITUACAO_PROFISSIONAL, in_segmentacao_atuacao  ) "
                    strSQLFunc = strSQLFunc & " VALUES ("
                    strSQLFunc = strSQLFunc & snpDataControl!cdMatricula.Value & ", "
                    strSQLFunc = strSQLFunc & snpDataControl!sqContrato.Value & ", "
                    strSQLFunc = strSQLFunc & "0, "
                    strSQLFunc = strSQLFunc & "0, "

                    If Me.mskcdCampo.Text = "756" Then
                        strSQLFunc = strSQLFunc & Val(Me.txtNovoValor.Text) & ","
                        strSQLFunc = strSQLFunc & "0 "
                    ElseIf Me.mskcdCampo.Text = "757" Then
                        strSQLFunc = strSQLFunc & "0" & ", "
                        strSQLFunc = strSQLFunc & Val(Me.txtNovoValor.Text)
                    End If

                    strSQLFunc = strSQLFunc & ") "
                End If
                snpFunTmp.Close()
                glbSQL = " UPDATE SIOPE_REGISTRO_CONTRATO"
            Else
                glbSQL = "UPDATE " & cboTabela.Text
            End If
            glbSQL = glbSQL & " set " & LocNomeCampo & " = "

            Select Case locTipoCampo
                Case "A"
                    ' Rows staged as flags write -1 for "S" and 0 for anything else. A
                    ' one-character text value is upper-cased, so "s" is written as "S".
                    If snpDataControl!tpCampo.Value = "N" And (InStr(UCase(LocNomeCampo), "IN") > 0) Then
                        If UCase(Me.txtNovoValor.Text) = "S" Then
                            glbSQL = glbSQL & "-1"
                        Else
                            glbSQL = glbSQL & "0"
                        End If
                    Else
                        If VB6Methods.Len6(Trim(Me.txtNovoValor.Text)) = 1 Then
                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(Trim(Me.txtNovoValor.Text))) & Chr(34)
                        Else
                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Me.txtNovoValor.Text) & Chr(34)
                        End If
                    End If
                Case "N"
                    ' Whole numbers go in plain. Values with decimals go in as quoted US-format
                    ' text from supConverteNumeroFormatoAmericano.
                    If locNrDecimais = 0 Then
                        glbSQL = glbSQL & CStr(CDbl(Me.txtNovoValor.Text))
                    Else
                        glbSQL = glbSQL & Chr(34) & supConverteNumeroFormatoAmericano(Me.txtNovoValor.Text) & Chr(34)
                    End If
                Case "D"
                    ' Typing "NULO" for a date field writes a null.
                    If UCase(Me.txtNovoValor.Text) = "NULO" Then
                        glbSQL = glbSQL & "Null"
                    Else
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(Me.txtNovoValor.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    End If
                Case Else
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Me.txtNovoValor.Text) & Chr(34)
            End Select
            'Adiciona Funcionario as campos vinculo
            If Me.mskcdCampo.Text = "254" Then
                ' The Boolean flags are concatenated as the text "True" or "False".
                glbSQL = glbSQL & ",inContribuiINSS=" & glftypVinculo.inContribuiINSS
                glbSQL = glbSQL & ",inContribuiFundoPrev=" & glftypVinculo.inContribuiFundo
            End If

            ' The WHERE keys come from the staged row: person for Pessoa; contract for Contrato;
            ' person and dependent for Dependente; and for DependenteVerba, person and dependent
            ' plus verba and contract.
            Select Case Me.cboTabela.Text
                Case "Pessoa"
                    glbSQL = glbSQL & " Where cdPessoa = " & snpDataControl!cdPessoa.Value
                Case "Contrato"
                    glbSQL = glbSQL & " Where (cdMatricula = " & snpDataControl!cdMatricula.Value
                    glbSQL = glbSQL & " and sqContrato = " & snpDataControl!sqContrato.Value & ")"
                Case "Dependente"
                    glbSQL = glbSQL & " Where cdPessoa = " & snpDataControl!cdPessoa.Value
                    glbSQL = glbSQL & " and cdDependente = " & snpDataControl!CdDependente.Value
                Case "DependenteVerba"
                    glbSQL = glbSQL & " Where DependenteVerba.cdPessoa = " & snpDataControl!cdPessoa.Value
                    glbSQL = glbSQL & " and DependenteVerba.cdDependente = " & snpDataControl!CdDependente.Value
                    glbSQL = glbSQL & " and DependenteVerba.cdVerba = " & Val(mskCdVerba.Text)
                    glbSQL = glbSQL & " and (cdMatricula = " & snpDataControl!cdMatricula.Value
                    glbSQL = glbSQL & " and sqContrato = " & snpDataControl!sqContrato.Value & ")"

                Case "SIOPE"
                    glbSQL = glbSQL & " where cd_Matricula = " & snpDataControl!cdMatricula.Value
                    glbSQL = glbSQL & " and sq_Contrato = " & snpDataControl!sqContrato.Value
                    ' When an INSERT was prepared it replaces the UPDATE. It is then cleared so
                    ' the next row starts empty.
                    If Not Trim(strSQLFunc) = "" Then
                        glbSQL = strSQLFunc
                    End If
                    strSQLFunc = ""
            End Select
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo L_Erro

            ' Until the user confirms once, each row checks FichaFinanceira for a type-9 entry in
            ' the glbDtRef competence. Confirming deletes that employee's calculation and sets
            ' blvinculo, so later rows skip the check. Declining leaves through L_Fecha_Seleciona
            ' without committing.
            If Me.mskcdCampo.Text = "254" Then
                If blvinculo = False Then
                    'verifica se já tem um cálculo feito para o mês
                    glbSQL = "Select top 1 vlMensal from FichaFinanceira"
                    glbSQL = glbSQL & " where cdMatricula = " & snpDataControl!cdMatricula.Value
                    glbSQL = glbSQL & " and sqContrato = " & snpDataControl!sqContrato.Value
                    glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo = 9"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub
                    If snpWork.EOF = False Then
                        If snpDataControl.RecordCount = 1 Then
                            strMsg = "Funcionário já possui Folha Mensal. Será excluída a Ficha Financeira."
                        Else
                            strMsg = "Funcionários já possuem Folha Mensal. Serão excluídas as Fichas Financeiras."
                        End If
                        If supFMsgBox(strMsg & " Confirma?", vbYesNo + vbQuestion, 0) = vbYes Then
                            Call DeletaCalculoMatricula(snpDataControl!cdPessoa.Value, snpDataControl!cdMatricula.Value, snpDataControl!sqContrato.Value, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                            blvinculo = True
                        Else
                            snpWork.Close()
                            GoTo L_Fecha_Seleciona
                        End If
                    End If
                    snpWork.Close()
                End If

                glfAcertoCampos = New clsAcertoCampos
                glfAcertoCampos.Matricula = snpDataControl!cdMatricula.Value
                glfAcertoCampos.Seq_Contrato = snpDataControl!sqContrato.Value
                glfAcertoCampos.DataInicioHistorico = glbDtRef

                ' CompareMode 1 makes the dictionary keys case-insensitive. The keys set below are
                ' passed to glfAcertoCampos.Servico as its input.
                strHistVinculo = VB6Methods.CreateObject6("Scripting.Dictionary", "")
                strHistVinculo.CompareMode = 1

                'Chama Serviço para gravar histórico de vínculo empregatício 
                strHistVinculo("nrServico") = enuAC_ServicoClasseAcertoCampos.AC_Contrato
                strHistVinculo("nrCampo") = enuCampos_AC.Contrato_AC_VinculoEmpregaticio_254
                strHistVinculo("cdVinculoAntigo") = Val(txtValor.Text)
                strHistVinculo("cdVinculoNovo") = Val(txtNovoValor.Text)
                strHistVinculo("cdFundoPrevidencia") = Val(mskcdFundoPrevidencia.Text)

                If Not glfAcertoCampos.Servico(strHistVinculo) Then
                    supSMsgBox("Ocorreu erro ao gerar o histórico de vínculo empregatício do funcionário.", vbExclamation)
                    supRollback()
                    glfAcertoCampos = Nothing
                    strHistVinculo = Nothing
                    Exit Sub
                End If

                strHistVinculo = Nothing
                glfAcertoCampos = Nothing

            End If

            'Verifica Salário Funcionário
            'Insere Histórico Salarial
            If Me.mskcdCampo.Text = "79" Then
                glbSQL = "Select * from Funcionario"
                glbSQL = glbSQL & " Where (cdMatricula = " & snpDataControl!cdMatricula.Value
                glbSQL = glbSQL & " and sqContrato = " & snpDataControl!sqContrato.Value & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpFunc) Then GoTo L_Erro
                If snpFunc.EOF = False Then
                    If Not GeraHistoricoSalarial(snpDataControl!cdMatricula.Value, snpDataControl!sqContrato.Value, glbDtRef, snpFunc!cdCargo.Value, snpFunc!nrNivelCargo.Value, snpFunc!cdFuncaoCargo.Value, snpFunc!cdAdmissao.Value, 0, snpFunc!nrSequenciaFaixa.Value, snpFunc!cdGrupoFaixaSalarial.Value, snpFunc!cdEstruturaSalarial.Value, "", "", False, Me.txtNovoValor.Text, 0, 11, False, 0, False) Then
                        supRollback()
                        Exit Sub
                    End If
                End If

            End If

            ' Runs the filter-result cleanup for the changed person or contract. The last argument
            ' is 0 for Pessoa and Contrato and 2 for the dependente registers.
            Select Case Me.cboTabela.Text
                Case "Pessoa"
                    DeletaFiltroResultadoPessoa(snpDataControl!cdPessoa.Value, 0)
                Case "Contrato"
                    DeletaFiltroResultadoCod(snpDataControl!cdMatricula.Value, snpDataControl!sqContrato.Value, 0)
                Case "Dependente"
                    DeletaFiltroResultadoCod(snpDataControl!cdMatricula.Value, snpDataControl!sqContrato.Value, 2)
                Case "DependenteVerba"
                    DeletaFiltroResultadoPessoa(snpDataControl!cdPessoa.Value, 2)
            End Select

            snpDataControl.MoveNext()
        Loop

        supCommitTrans()
L_Fecha_Seleciona:
        blvinculo = False
L_Final:

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Call supLimpaForm(Me.Form)
        InstanciaProgressoDestroi()
        Exit Sub
' supVerificaErro decides the exit. 1 resumes at L_Final, which clears the form. 2 falls through
' and clears the form here. Anything else leaves without clearing.
L_Erro:
        blvinculo = False
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        InstanciaProgressoDestroi()
        Select Case supVerificaErro(Err)
            Case 1
                Resume L_Final
            Case 2
            Case Else
                Exit Sub
        End Select
        Call supLimpaForm(Me.Form)
        Exit Sub

    End Sub

    ''' <summary>
    ''' POpcao is -1 to enable and 0 to disable. Grava also needs a new value, PodeGravar and
    ''' supPermiteGravacao, so it can stay off while the rest is enabled.
    ''' </summary>
    Private Sub HabilitaObjetos(ByVal POpcao As Short)
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = POpcao
        sbbButtonBar.Buttons.Item("Grava").Enabled = POpcao
        sbbButtonBar.Buttons.Item("Limpa").Enabled = POpcao
        sbbButtonBar.Buttons.Item("Imprime").Enabled = POpcao
        cboTabela.Enabled = POpcao
        mskcdCampo.Enabled = POpcao
        chkOriginal.Enabled = POpcao
        chkNulo.Enabled = POpcao
        txtValor.Enabled = POpcao
        txtNovoValor.Enabled = POpcao
        mskCdVerba.Enabled = POpcao

        If Trim(txtNovoValor.Text) = vbNullString Then
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Else
            If POpcao Then
                If PodeGravar() Then
                    sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                Else
                    sbbButtonBar.Buttons.Item("Grava").Enabled = False
                End If
            Else
                sbbButtonBar.Buttons.Item("Grava").Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles only the value controls. The verba box follows them only while visible, which
    ''' cboTabela_Click allows only for DependenteVerba.
    ''' </summary>
    Private Sub HabilitaObjetosFuncionalidade(ByVal POpcao As Short)
        chkOriginal.Enabled = POpcao
        chkNulo.Enabled = POpcao
        txtValor.Enabled = POpcao
        txtNovoValor.Enabled = POpcao
        If mskCdVerba.Visible = True Then
            mskCdVerba.Enabled = POpcao
        End If
    End Sub

    ''' <summary>
    ''' Clears locQuebrouCargo so the heading prints once per cargo.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)
        glbSQL = CStr(parCdCargo) & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = False
    End Sub

    ''' <summary>
    ''' Prints the open lotação names for levels 1 to parNivel, each indented by as many spaces as
    ''' its level; level 2 gets two leading spaces.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim PrLinha As Short

        For PrLinha = 1 To parNivel
            glbSQL = VB6Methods.String6(locTabNiveis(PrLinha).Nivel, " ") & locTabNiveis(PrLinha).nome
            supImprimeLinha(glbSQL, "<N>")
        Next PrLinha
        supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' Prints a level's count only for levels up to the totalization level, and only when that
    ''' level counted something. It also may schedule a page break and makes the next detail line
    ''' repeat the headings.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        If Nivel <= Me.dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos <> 0 Then
                If (snpControleQuebra!nrNivel.Value <= Me.dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina) Then
                    locSaltarDePagina = True
                End If
                locImprimeCabecalho = -1
                If locImprimeTotal Then
                    supImprimeLinha("", "")
                    locImprimeTotal = 0
                End If
                supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")
                supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade de Registros ==> " & VB6Methods.Format6((locTabNiveis(Nivel).reglidos), "##0", 0, 0), "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' A nonzero ZeraNivel blanks the entry. Otherwise the entry is loaded from the current lotação
    ''' row, with the name built as the masked code, "-", and the lotação name. Counts are reset in
    ''' both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = CStr(snpControleQuebra!cdLotacao.Value)
            locTabNiveis(Nivel).nome = supEditaMascara(CStr(snpControleQuebra!cdLotacao.Value), LocMascara) & "-" & snpControleQuebra!nmLotacao.Value

        End If
        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0

    End Sub

    ''' <summary>
    ''' Returns the lotação code of the local within the organograma. It returns an empty string
    ''' when there is none or the query fails.
    ''' </summary>
    Private Function LeituraLotacao(ByVal PLocal As Object, ByVal POrganograma As Object) As String

        Dim locSelLot As String
        Dim LocLotacao As String
        locSelLot = "Select cdLotacao from Lotacao where CdOrganograma = " & POrganograma & " and cdLocal = " & PLocal

        LocLotacao = ""
        If Not supCreateRecordset(locSelLot, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then GoTo L_Fim
        If glbSnapShot.EOF = False Then
            LocLotacao = CStr(glbSnapShot!cdLotacao.Value)
        End If
        glbSnapShot.Close()
L_Fim:
        LeituraLotacao = LocLotacao
    End Function

    ''' <summary>
    ''' Resets the inputs and grid, leaves Imprime and Seleciona enabled, and disables Grava.
    ''' </summary>
    Private Sub limpa_form()

        txtNovoValor.Enabled = True
        txtValor.Visible = True
        txtNovoValor.Visible = True
        cboTabela.Visible = True
        cboTabela.Enabled = True
        supVoltaCampo(cboTabela)
        mskcdCampo.Enabled = True

        txtValor.Clear()
        txtNovoValor.Clear()
        txtValor.Enabled = False
        mskcdCampo.Clear()
        lblDsCampo.Caption = ""
        mskCdVerba.Clear()
        Me.lbllidos.Caption = ""
        Me.lblConsiderados.Caption = ""

        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Imprime").Enabled = True
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

        ReDim LocMovimento(0)
        On Error Resume Next
        trgDataControl.Clear()

    End Sub
    ''' <summary>
    ''' Entering the field box drops the current grid contents, because choosing a new field makes
    ''' the staged selection stale.
    ''' </summary>
    Public Sub mskcdCampo_Enter()
        On Error Resume Next
        If Not IsNothing(snpDataControl) Then
            snpDataControl.Close()
        End If
        If Not IsNothing(trgDataControl) Then
            trgDataControl.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Loads the field's metadata from CampoBaseDadosGerador (through glbDatabase) for the selected
    ''' register: description, type, column name, size and decimals. It then shapes both value boxes
    ''' and grid column 6 for that type, and moves focus to the next input.
    ''' </summary>
    Public Sub mskcdCampo_Leave()
        'Verifica máscaras do cadastro
        If Me.Form.ActiveControl6 Is cboTabela Then Exit Sub
        If Not supValidaCampo(mskcdCampo) Then Exit Sub
        If Not supCampoPreenchido(mskcdCampo) Then Exit Sub
        If Not Trim(mskcdCampo.Text) <> "" Then
            supSMsgBox("Selecione o campo.", vbExclamation)
            supVoltaCampo(mskcdCampo)
            Exit Sub
        Else
            glbSQL = "Select * from CampoBaseDadosGerador"
            If Me.cboTabela.Text = "Contrato" Then
                glbSQL = glbSQL & " Where CampoBaseDadosGerador.nmTabelaDB = 'Funcionario'"
            ElseIf Me.cboTabela.Text = "SIOPE" Then
                glbSQL = glbSQL & " where CampoBaseDadosGerador.nmTabelaDB = 'SIOPE_REGISTRO_CONTRATO'"
            Else
                glbSQL = glbSQL & " Where CampoBaseDadosGerador.nmTabelaDB = '" & cboTabela.Text & "'"
            End If

            glbSQL = glbSQL & " and CampoBaseDadosGerador.cdCampo = " & Val(mskcdCampo.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                lblDsCampo.Caption = ""
                supVoltaCampo(mskcdCampo)
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                supSMsgBox("Campo não cadastrado para este cadastro.", vbExclamation)
                lblDsCampo.Caption = ""
                locTipoCampo = "A"
                supVoltaCampo(mskcdCampo)
                glbSnapShot.Close()
                Exit Sub
            Else
                lblDsCampo.Caption = glbSnapShot!dsCampo.Value
                locTipoCampo = glbSnapShot!tpCampo.Value
                ' A name like "Pessoa.nmPessoa" keeps only the part after the first dot, here
                ' "nmPessoa".
                If InStr(glbSnapShot!nmCampo.Value, ".") > 0 Then
                    LocNomeCampo = Mid(glbSnapShot!nmCampo.Value, InStr(glbSnapShot!nmCampo.Value, ".") + 1)
                Else
                    LocNomeCampo = CStr(glbSnapShot!nmCampo.Value)
                End If
                locNrTamanho = glbSnapShot!nrTamanho.Value
                locNrDecimais = glbSnapShot!nrDecimais.Value
                glbSnapShot.Close()
                HabilitaObjetosFuncionalidade(-1)
                ' These two fields are always handled as text, whatever their stored type.
                If lblDsCampo.Caption = "Número Carteira Prof." Or lblDsCampo.Caption = "Número Série Carteira Prof" Then
                    locTipoCampo = "A"
                End If

                Select Case locTipoCampo
                    Case "A"
                        Me.txtValor.DataType = 0
                        Me.txtNovoValor.DataType = 0
                        Me.txtValor.Alignment = 0
                        Me.txtNovoValor.Alignment = 0
                        Me.txtValor.MaxLength = locNrTamanho
                        Me.txtNovoValor.MaxLength = locNrTamanho
                        Me.trgDataControl.Column(6).Width = locNrTamanho
                        Me.trgDataControl.ColumnStyle(6) = 0
                        Me.txtValor.Clear()
                    Case "N"
                        Me.txtValor.DataType = 1
                        Me.txtNovoValor.DataType = 1
                        Me.txtValor.Alignment = 1
                        Me.txtNovoValor.Alignment = 1
                        ' Numeric mask: size minus one "#" characters, then "0", plus the decimals
                        ' after a comma on txtValor. Size 5 with 2 decimals gives "####0,00" and a
                        ' MaxLength of 8.
                        If locNrTamanho > 1 Then
                            Me.txtValor.Mask = VB6Methods.String6((locNrTamanho - 1), "#") & "0"
                            Me.txtNovoValor.Mask = VB6Methods.String6((locNrTamanho - 1), "#") & "0"
                        Else
                            Me.txtValor.Mask = "0"
                            Me.txtNovoValor.Mask = "0"
                        End If
                        If locNrDecimais > 0 Then
                            Me.txtValor.Mask = Me.txtValor.Mask & "," & VB6Methods.String6(locNrDecimais, "0")
                        End If
                        Me.txtValor.MaxLength = VB6Methods.Len6(Me.txtValor.Mask)
                        Me.txtNovoValor.MaxLength = VB6Methods.Len6(Me.txtNovoValor.Mask)
                        Me.trgDataControl.Column(6).Width = VB6Methods.Len6(Me.txtValor.Mask)
                        Me.trgDataControl.ColumnStyle(6) = 2
                        Me.txtValor.Text = "0"
                    Case "D"
                        Me.txtValor.DataType = 2
                        Me.txtNovoValor.DataType = 2
                        Me.txtValor.Alignment = 1
                        Me.txtNovoValor.Alignment = 1
                        Me.txtValor.MaxLength = locNrTamanho
                        Me.txtNovoValor.MaxLength = locNrTamanho
                        Me.txtValor.Mask = "DD/MM/YYYY"
                        Me.txtNovoValor.Mask = "DD/MM/YYYY"
                        Me.trgDataControl.Column(6).Width = locNrTamanho
                        Me.trgDataControl.ColumnStyle(6) = 2
                        Me.txtValor.Clear()
                    Case Else
                        Me.txtValor.DataType = 0
                        Me.txtNovoValor.DataType = 0
                        Me.txtValor.Alignment = 0
                        Me.txtNovoValor.Alignment = 0
                        Me.txtValor.MaxLength = locNrTamanho
                        Me.txtNovoValor.MaxLength = locNrTamanho
                        Me.trgDataControl.Column(6).Width = locNrTamanho
                        Me.trgDataControl.ColumnStyle(6) = 0
                        Me.txtValor.Clear()
                End Select

                If lblDsCampo.Caption = "" Then
                    Me.trgDataControl.Column(6).Header = "Conteúdo"
                Else
                    Me.trgDataControl.Column(6).Header = lblDsCampo.Caption
                End If
                txtNovoValor.Clear()

                On Error Resume Next
                If Not IsNothing(snpDataControl) Then
                    snpDataControl.Close()
                End If
                If Not IsNothing(trgDataControl) Then
                    trgDataControl.Clear()
                End If
                ' Focus goes to the verba box for DependenteVerba; otherwise it goes to the first
                ' enabled value box.
                If mskCdVerba.Visible = True Then
                    supVoltaCampo(mskCdVerba)
                ElseIf txtValor.Enabled Then
                    supVoltaCampo(txtValor)
                ElseIf txtNovoValor.Enabled Then
                    supVoltaCampo(txtNovoValor)
                End If
                If Not PodeGravar() Then
                    sbbButtonBar.Buttons.Item("Grava").Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts only verbas present in InstalacaoDependente. A valid choice clears the new value and
    ''' the grid, because the staged rows depend on the verba.
    ''' </summary>
    Public Sub mskCdVerba_Leave()
        'Verifica máscaras do cadastro
        If Me.Form.ActiveControl6 Is cboTabela Then Exit Sub
        If Not supValidaCampo(mskCdVerba) Then Exit Sub
        If Not supCampoPreenchido(mskCdVerba) Then Exit Sub
        If Not Trim(mskCdVerba.Text) <> "" Then
            supSMsgBox("Selecione a Verba.", vbExclamation)
            supVoltaCampo(mskCdVerba)
            Exit Sub
        Else
            glbSQL = "Select * from InstalacaoDependente Where cdVerba = " & Val(mskCdVerba.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
            If glbSnapShot.EOF Then
                supSMsgBox("Verba não instalada.", vbExclamation)
                supVoltaCampo(mskCdVerba)
                glbSnapShot.Close()
            Else
                glbSnapShot.Close()
                txtNovoValor.Clear()
                On Error Resume Next
                snpDataControl.Close()
                Me.trgDataControl.Clear()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True (-1) only when the selected table's field has a TipoRelatorioXCampo row for
    ''' report type 9. It returns False while glfProcessando is set or when the query fails.
    ''' </summary>
    Private Function PodeGravar() As Short

        PodeGravar = False
        If Not glfProcessando Then
            glbSQL = "Select G.* from CampoBaseDadosGerador G"

            glbSQL = glbSQL & " Inner join TipoRelatorioXCampo T ON (T.cdCampo = G.cdCampo and T.cdTiporelatorio = 9)"

            If Me.cboTabela.Text = "Contrato" Then
                glbSQL = glbSQL & " where G.nmTabelaDB = 'Funcionario'"
            ElseIf Me.cboTabela.Text = "SIOPE" Then
                glbSQL = glbSQL & " where G.nmTabelaDB = 'SIOPE_REGISTRO_CONTRATO'"
            Else
                glbSQL = glbSQL & " where G.nmTabelaDB = '" & cboTabela.Text & "'"
            End If

            glbSQL = glbSQL & " and G.cdCampo = " & Val(mskcdCampo.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function
            If glbSnapShot.EOF Then
                PodeGravar = False
            Else
                PodeGravar = True
            End If
            glbSnapShot.Close()
        End If

    End Function
    ''' <summary>
    ''' Fills empty value boxes with "0,00" and "999999999,99", runs the selection, then locks the
    ''' inputs until the form is cleared.
    ''' </summary>
    Private Sub ReabreArquivo()
        If txtValor.Text = "" Then
            txtValor.Text = "0,00"
        End If
        If txtNovoValor.Text = "" Then
            txtNovoValor.Text = "999999999,99"

        End If
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        pnlAviso.Caption = "Aguarde... "
        pnlAviso.Visible = True
        pnlAviso.BringToFront()
        VB6Methods.DoEvents6()
        FuncionarioGeralTabela()

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
        txtValor.Enabled = False
        txtNovoValor.Enabled = False
        HabilitaObjetosFuncionalidade(0)
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Creates the work table with the same twelve columns in either DDL dialect. Platform 2 uses
    ''' bracketed dbo names and a clustered primary key; the others use Number types, a plain index
    ''' and a synonym. Errors jump to L_Tabela_Max, which marks failure and resumes at the next
    ''' statement, so later steps still run.
    ''' </summary>
    Private Function TabelaTempCria() As Short

        TabelaTempCria = True
        On Error GoTo L_Tabela_Max
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE " & locNomeTabela
            glbSQL = glbSQL & "("
            glbSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
            glbSQL = glbSQL & "cdMatricula int NOT NULL, "
            glbSQL = glbSQL & "sqContrato smallint NOT NULL, "
            glbSQL = glbSQL & "nmFuncionario varchar (100) NOT NULL, "
            glbSQL = glbSQL & "cdPessoa float NOT NULL, "
            glbSQL = glbSQL & "cdDependente smallint NOT NULL, "
            glbSQL = glbSQL & "nmDependente varchar (100) NOT NULL, "
            glbSQL = glbSQL & "dsConteudo varchar (100) NOT NULL, "
            glbSQL = glbSQL & "cdOrganograma INT NOT NULL, "
            glbSQL = glbSQL & "cdLotacao VARCHAR (50) NOT NULL, "
            glbSQL = glbSQL & "cdCargo INT NOT NULL, "
            glbSQL = glbSQL & "tpCampo varchar (1) NOT NULL, "
            glbSQL = glbSQL & "dsCor varChar (3) NULL)"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then GoTo L_Tabela_Max

            'Cria Chave Primaria
            glbSQL = "ALTER TABLE " & locNomeTabela & " WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_" & locNomeTabela & " PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(" & "cdMatricula,sqContrato,cdPessoa,cdDependente" & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                TabelaTempCria = False
            End If
            Exit Function
        Else
            glbSQL = "CREATE TABLE " & locNomeTabela & " ("
            glbSQL = glbSQL & "cdMatricula Number(11,0), "
            glbSQL = glbSQL & "sqContrato Integer, "
            glbSQL = glbSQL & "nmFuncionario Varchar (100), "
            glbSQL = glbSQL & "cdPessoa Number(11,0), "
            glbSQL = glbSQL & "cdDependente Number(11,0), "
            glbSQL = glbSQL & "nmDependente Varchar (100), "
            glbSQL = glbSQL & "dsConteudo Varchar (100), "
            glbSQL = glbSQL & "cdOrganograma Number(11,0), "
            glbSQL = glbSQL & "cdLotacao VARCHAR (50), "
            glbSQL = glbSQL & "cdCargo Number(11,0), "
            glbSQL = glbSQL & "tpCampo VARCHAR (1), "
            glbSQL = glbSQL & "dsCor varChar (3) )"
            If Not supCreateRecordset(glbSQL, 512, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                GoTo L_Tabela_Max
            End If

            'Cria Indice Primaria
            glbSQL = "CREATE INDEX PrimaryKey" & locNomeTabela & " ON " & locNomeTabela & " (" & "cdMatricula,sqContrato,cdPessoa,cdDependente" & ") "
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                TabelaTempCria = False
            End If

            ' The synonym lives in the company schema, named "GP" plus the company code in four
            ' digits (company 7 gives "GP0007"). It points to the table in the work database and
            ' is created only if it does not already exist.
            glbSQL = "select * from all_objects where OWNER = 'GP" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "'" & " and upper(OBJECT_TYPE) = 'SYNONYM'"
            glbSQL = glbSQL & " and upper(OBJECT_NAME) = upper('" & locNomeTabela & "')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                TabelaTempCria = False
            End If
            If glbSnapShot.EOF = True Then
                glbSQL = "CREATE SYNONYM " & locNomeTabela & " FOR " & NomeDatabaseGPWork & "." & locNomeTabela
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    TabelaTempCria = False
                End If
            End If
            glbSnapShot.Close()
            Exit Function

        End If
L_Tabela_Max:
        TabelaTempCria = False
        Resume Next
    End Function

    ''' <summary>
    ''' Drops the work table, and on platform 3 also the synonym made by TabelaTempCria. Besides
    ''' Form_Unload, txtNovoValor_Leave calls this before every recreate.
    ''' </summary>
    Private Sub TabelaTempDestroi()
        glbSQL = "Drop Table " & locNomeTabela
        supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma)
        If glbPlataforma = 3 Then
            glbSQL = "drop synonym " & locNomeTabela
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        End If

    End Sub
    Public Sub trgDataControl_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            Select Case x
                Case 1
                    glbSQL = "Select * from " & locNomeTabela
                    glbSQL = glbSQL & " ORDER BY cdMatricula,sqContrato"
                Case 2
                    glbSQL = "Select * from " & locNomeTabela
                    glbSQL = glbSQL & " ORDER BY sqContrato,cdMatricula"
                Case 3
                    glbSQL = "Select * from " & locNomeTabela
                    glbSQL = glbSQL & " ORDER BY nmFuncionario,cdMatricula,sqContrato"
                Case 4
                    glbSQL = "Select * from " & locNomeTabela
                    glbSQL = glbSQL & " ORDER BY cdDependente,cdMatricula,sqContrato"
                Case 5
                    glbSQL = "Select * from " & locNomeTabela
                    glbSQL = glbSQL & " ORDER BY nmDependente,cdMatricula,sqContrato"
                Case 6
                    glbSQL = "Select * from " & locNomeTabela
                    glbSQL = glbSQL & " ORDER BY dsConteudo,cdMatricula,sqContrato"
            End Select
            ' This assignment follows the Select Case and sets glbSQL again, so the grid always
            ' reloads ordered by cdMatricula and sqContrato.
            glbSQL = "Select * from " & locNomeTabela
            glbSQL = glbSQL & " ORDER BY cdMatricula,sqContrato"
            supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2, glbPlataforma, snpDataControl)

            Me.trgDataControl.Recordset = snpDataControl
            Me.trgDataControl.Refresh(0)

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub txtNovoValor_Enter()

        Try
            ' Removes the mask characters so the value can be edited as raw text.
            txtNovoValor.Text = supTiraMascara(txtNovoValor.Text, locRetorno)

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub txtNovoValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supVerificaTeclasEspeciais(txtNovoValor, KeyCode)

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Leaving the new-value box starts the selection; this is skipped when focus moves to a
    ''' control still being filled in. Dates also accept "NULO". For field 254, the fund box shows
    ''' only for vínculos whose TpINSS is "E", "T" or "2". If there is at most one fund plan of type
    ''' 1, that plan is filled in without asking. The work table is then recreated and
    ''' FuncionarioGeralTabela runs.
    ''' </summary>
    Public Sub txtNovoValor_Leave()

        Try
            'Verifica máscaras do cadastro
            If Me.Form.ActiveControl6 Is cboTabela Then Exit Sub
            If Me.Form.ActiveControl6 Is mskcdCampo Then Exit Sub
            If Me.Form.ActiveControl6 Is chkNulo Then Exit Sub
            If Me.Form.ActiveControl6 Is txtValor Then Exit Sub

            If Not supValidaCampo(txtNovoValor) Then Exit Sub
            If mskcdCampo.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(mskcdCampo)
                Exit Sub
            End If

            Select Case locTipoCampo
                Case "A"
                Case "N"
                Case "D"
                    If txtNovoValor.Text <> "" Then
                        If UCase(Me.txtNovoValor.Text) <> "NULO" Then
                            If Not VB6Methods.IsDate6(txtNovoValor.Text) Then
                                supSMsgBox("Data Inválida.", vbExclamation)
                                supVoltaCampo(txtNovoValor)
                                Exit Sub
                            End If
                        End If
                    End If
            End Select

            If Val(Me.mskcdCampo.Text) = 254 Then
                glbParametro = BuscaDescricao("VinculoEmpregaticio", Me.txtNovoValor.Text, "cdVinculoEmpregaticio", "TpINSS", "")
                Select Case glbParametro
                    Case "E", "T", "2"
                        Me.mskcdFundoPrevidencia.Enabled = True
                        Me.mskcdFundoPrevidencia.Visible = True
                    Case Else
                        Me.mskcdFundoPrevidencia.Enabled = False
                        Me.mskcdFundoPrevidencia.Visible = False
                End Select
                Dim locSnp As VBLibrary.DAORecordset
                glbSQL = "SELECT * FROM TipoFundoPrevidencia "
                glbSQL = glbSQL & " Where cdTipoPlano = 1 "

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locSnp) Then Exit Sub
                If locSnp.RecordCount <= 1 Then
                    Me.mskcdFundoPrevidencia.Visible = False
                    Me.mskcdFundoPrevidencia.Text = locSnp!cdfundoprevidencia.Value
                End If

            End If


            pnlAviso.Visible = True
            glfProcessando = True
            sbbButtonBar.Enabled = False
            cmdCancelaProcesso.Visible = True
            VB6Methods.DoEvents6()
            HabilitaObjetos(0)
            ' Dropping and recreating the table gives each selection an empty table built with
            ' fresh DDL.
            Call TabelaTempDestroi()
            If Not TabelaTempCria() Then Exit Sub

            glfProcessando = True
            FuncionarioGeralTabela()
            ' loccancelaprocesso still at 0 means the selection ran to the end. After a cancel,
            ' the controls are re-enabled and focus returns to the register combo.
            If loccancelaprocesso = 0 Then
                glfProcessando = False
                sbbButtonBar.Enabled = True
                sbbButtonBar.Buttons.Item("Limpa").Enabled = True
                sbbButtonBar.Buttons.Item("Imprime").Enabled = True
                pnlAviso.Visible = False
                cmdCancelaProcesso.Visible = False
                lblConsiderados.Visible = True
                Label3.Visible = True
                If Not PodeGravar() Then
                    sbbButtonBar.Buttons.Item("Grava").Enabled = False
                End If

            Else
                pnlAviso.Visible = False
                sbbButtonBar.Enabled = True
                cmdCancelaProcesso.Visible = False
                HabilitaObjetos(-1)
                supVoltaCampo(cboTabela)
            End If

            glfProcessando = False
            sbbButtonBar.Enabled = True

            If mskcdFundoPrevidencia.Visible Then
                supVoltaCampo(mskcdFundoPrevidencia)
            End If

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try


    End Sub


    ''' <summary>
    ''' Besides removing the mask, closes the grid recordset and clears the grid, because editing
    ''' the filter value makes the staged rows stale.
    ''' </summary>
    Public Sub txtValor_Enter()

        txtValor.Text = supTiraMascara(txtValor.Text, locRetorno)
        On Error Resume Next
        If Not IsNothing(snpDataControl) Then
            snpDataControl.Close()
        End If
        If Not IsNothing(snpDataControl) Then
            trgDataControl.Clear()
        End If

    End Sub
    Public Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supVerificaTeclasEspeciais(txtValor, KeyCode)

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Same digit-and-backspace filter as txtNovoValor_KeyPress, for the "Número Registro" field.
    ''' </summary>
    Public Sub txtValor_KeyPress(ByRef KeyAscii As Short)
        Try
            If lblDsCampo.Caption = "Número Registro" Then
                If KeyAscii <> 8 Then
                    If Not (KeyAscii > 47 And KeyAscii < 58) Then
                        KeyAscii = 0
                    End If
                End If
            End If
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' Validates the filter value only. The selection itself starts when the new-value box is left.
    ''' </summary>
    Public Sub txtValor_Leave()

        Try
            'Verifica máscaras do cadastro
            If Me.Form.ActiveControl6 Is cboTabela Then Exit Sub
            If Me.Form.ActiveControl6 Is mskcdCampo Then Exit Sub
            If Me.Form.ActiveControl6 Is chkOriginal Then Exit Sub

            If Not supValidaCampo(txtValor) Then Exit Sub
            If mskcdCampo.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                Exit Sub
            End If

            Select Case locTipoCampo
                Case "A"
                Case "N"
                Case "D"
                    If txtValor.Text <> "" Then
                        If Not VB6Methods.IsDate6(txtValor.Text) Then
                            supSMsgBox("Data Inválida.", vbExclamation)
                            supVoltaCampo(txtValor)
                            Exit Sub
                        End If
                    End If
            End Select

            If mskcdFundoPrevidencia.Visible Then
                supVoltaCampo(mskcdFundoPrevidencia)
            End If


        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


End Class
