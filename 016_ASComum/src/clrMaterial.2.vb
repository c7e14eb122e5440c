' Controller code for the materials and services screen: click and leave handlers enable, clear or
' validate dependent fields, lookup buttons fill code fields, and a documents tab collects format,
' file path, date and description into the glfDocumentos array. Format choice drives shared state:
' cmbTpFormato_Validate sets glfTpFormato (the extension) and glfCdTpFormato (the TipoArquivo
' code), and both the file picker and mskdsDocumento_Leave read those fields, so a format should
' be chosen before picking a file or committing a document row. The lookup buttons read the chosen
' value from glbItemSelect after the query returns. Caught exceptions are shown as translated
' critical message boxes instead of being propagated.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports VBLibrary.ADODB
Imports System.IO
Imports List = System.Collections.Generic.List(Of Object)
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports MelroNex
Imports Newtonsoft.Json
Imports System.ComponentModel
Imports System.IO.Compression
Partial Public Class clrMaterial
    Inherits SUControlador
    ''********************************************************************************
    ' Objetivo: Controlador para a tela de Materiais / Servicos.
    ''********************************************************************************

    Private glfTpFormato As String = ""
    ''' <summary>
    ''' Report helper used to preview files of the second format option and handed to
    ''' subDocAbreBanco for stored documents.
    ''' </summary>
    Private glfInstanciaImpressao As clsImpressao = New clsImpressao()
    Private glfDsTpFormato As String = ""
    Private glfMaterial As clsContainer = New clsContainer()
    Private glfDsProduto As String = ""
    Private glfDescricaoUnica As String = ""
    Private listaParametrosControleEstoqueEmMeses As clsContainer = New clsContainer()

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns the selected extension with a leading dot, so a glfTpFormato of "pdf" gives ".pdf".
    ''' </summary>
    Public ReadOnly Property TpFormato() As String
        Get
            Return $".{glfTpFormato}"
        End Get
    End Property

    Public Sub cbotpMateriaTCE_Leave()

        ' The check below runs only when supValidaCampo reports that this control should be
        ' validated.
        If Not supValidaCampo(cbotpMateriaTCE) Then Return

        ' A tribunal material type is only kept while mskCdTpMaterialAf is filled (checked on tab
        ' 4); otherwise the selection is reset to nothing.
        If Not supCampoPreenchidoTab(
                mskCdTpMaterialAf,
                SSTab,
                4) Then
            cbotpMateriaTCE.ListIndex = -1
            Return
        End If

        ''Tratando seleçao de Tipo Material/Serviço do Tribunal de Contas 
        If cbotpMateriaTCE.ListIndex < 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampoComSSTab(SSTab, cbotpMateriaTCE, 6)
        End If

    End Sub

    ''********************************************************************************
    ' Objetivo: Implanta Saldo Automatico
    '********************************************************************************
    Public Sub chkImplantaSaldoAut_Click()

        ' Ticking proposes the current moment as the implantation date; unticking disables and
        ' clears the date so no leftover value stays with an unticked box.
        If chkImplantaSaldoAut.Value = 1 Then
            mskdtImplantacao.Enabled = True
            mskdtImplantacao.Text = VB.Now
        Else
            mskdtImplantacao.Enabled = False
            mskdtImplantacao.Clear()
        End If

    End Sub
    '/ Fim do método Click

    ''********************************************************************************
    ' Objetivo: Habilita o controle Local Fisico
    '********************************************************************************
    Public Sub chkinControleLocalFisico_Click()
        ' When the physical location is controlled, the fixed location code is cleared and locked;
        ' otherwise it becomes editable again.
        If chkinControleLocalFisico.Value = 1 Then
            mskcdLocalFisico.Clear()
            mskcdLocalFisico.Enabled = False
        Else
            mskcdLocalFisico.Enabled = True
        End If
    End Sub
    ''********************************************************************************
    ' Objetivo: Habilita o controle do Vencimento
    '********************************************************************************
    Public Sub chkinEstocavel_Click()

        ' The stockable flag is accepted only when glbSistema.IntegracaoCM.Integrado is true;
        ' otherwise the box is reverted to 0 before any dependent field is touched.
        If chkinEstocavel.Value = 1 Then
            If (Not glbSistema.IntegracaoCM.Integrado) Then
                supSMsgBox("Esta opção está disponível apenas quando houver integração com o GARMETIX CM.", vbExclamation)
                chkinEstocavel.Value = 0
                Return
            End If

            chkinControleVencimento.Enabled = True
            chkinControleLocalFisico.Enabled = True
            mskcdLocalFisico.Enabled = True
        Else
            ' Unticking resets every dependent option (expiry control, location control, location
            ' code) so a non-stockable item never keeps them set.
            chkinControleVencimento.Value = 0
            chkinControleLocalFisico.Value = 0
            mskcdLocalFisico.Clear()
            chkinControleVencimento.Enabled = False
            chkinControleLocalFisico.Enabled = False
            mskcdLocalFisico.Enabled = False
        End If

    End Sub
    ''********************************************************************************
    ' Objetivo: Habilita o IPI
    '********************************************************************************
    Public Sub chkinIncideIPI_Click()

        ' Value is used as a Boolean: any non-zero state enables the IPI rate, and clearing it
        ' forces the rate to "0" rather than leaving an old percentage.
        If chkinIncideIPI.Value Then
            txtpcIPI.Enabled = True
        Else
            txtpcIPI.Enabled = False
            txtpcIPI.Text = "0"
        End If

    End Sub

    ''********************************************************************************
    ' Objetivo: Método que habilita ou desabilita os campos TORRAVO AF.
    '********************************************************************************
    Public Sub chkInLiberaAf_Click()

        subAtualizaCamposPRONIMAF()

    End Sub
    '/ Fim do método Click

    Public Sub cmbTpFormato_Leave()

        ' When validation applies, an empty format selection is reported through
        ' supCampoPreenchido.
        If supValidaCampo(cmbTpFormato) Then supCampoPreenchido(cmbTpFormato)

    End Sub
    ''********************************************************************************
    ' Objetivo: Obtém o codigo do tipo do formato selecionado
    '********************************************************************************
    Public Sub cmbTpFormato_Validate()

        Dim rs As DAORecordset

        Try

            If cmbTpFormato.ListIndex < 0 Then Return

            ' Takes the text inside the last pair of parentheses of the selected entry; for
            ' "Documento PDF (pdf)" LastIndexOf gives 14, n is 15, and Substring(15, 19 - 15 - 1)
            ' yields "pdf". The entry is expected to end with ")".
            Dim s As String = cmbTpFormato.List(cmbTpFormato.ListIndex)
            Dim n As Integer
            n = s.LastIndexOf("(") + 1
            glfTpFormato = s.Substring(n, s.Length - n - 1)

            ' Single quotes are doubled so the extension cannot end the SQL literal early.
            glbSQL = "Select cdTipoFormato from TipoArquivo where dsExtensao like '" & Replace(Trim(glfTpFormato), "'", "''") & "'"
            ' If the recordset cannot be opened, the method returns with glfTpFormato already
            ' updated but glfCdTpFormato unchanged.
            If supCreateRecordset(glbSQL, CURSOR_PADRAO, glbDatabase, glbDataBaseODBC, adOpenDynamic, glbPlataforma, rs) = FAILURE Then Exit Sub
            ' When no TipoArquivo row matches, glfCdTpFormato keeps whatever value it held before.
            If Not rs.EOF Then
                glfCdTpFormato = rs("cdTipoFormato").Value
            End If
            rs.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try

    End Sub

    Public Sub cmdVisualizaDoc_Click()

        Try
            ' The preview only runs in the desktop environment; elsewhere the click does nothing.
            If supAmbienteDesktop() Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                If String.IsNullOrEmpty(mskcamArquivo.Text) Then
                    supSMsgBox("Informe o arquivo a ser visualizado!", vbExclamation)
                    supVoltaCampo(mskcamArquivo)
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                supVoltaCampo(mskdsDocumento)

                ' Format index 1 is shown in the report viewer through glfInstanciaImpressao, and
                ' the pointer is restored before the viewer opens; any other format is opened as a
                ' file by supAbreArquivo.
                If cmbTpFormato.ListIndex <> 1 Then
                    supAbreArquivo(Nothing, mskcamArquivo.Text)
                Else
                    glfInstanciaImpressao.NomeArquivo = mskcamArquivo.Text

                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    glfInstanciaImpressao.ApresentaVisualizacaoRelatorio()

                    glfInstanciaImpressao = Nothing
                End If

                ' Devolve o ponteiro padrão
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try

    End Sub

    Public Sub cmdVisualizaDocBanco_Click()

        ' Nothing happens until a product code is filled in.
        If Trim(mskcdProduto.Text) = "" Then Exit Sub

        ' glfRowIndex picks the document row; only rows flagged inCarregado are read from the
        ' database, while rows added in this session exist only in memory.
        If glfDocumentos(glfRowIndex).inCarregado Then
            subDocAbreBanco(CInt(mskcdProduto.Text), CShort(glfRowIndex), glfDocumentos, Form, glfInstanciaImpressao, glfDsTpFormato)
        Else
            supSMsgBox("Arquivo ainda não gravado!", vbCritical)
        End If

    End Sub

    Public Sub cmdVisualizaDocBanco_Leave()
        Try
            ' Outside consultation mode, leaving this button clears and re-enables the document
            ' entry fields for the next sequence; focus moves to the sequence field only when tab
            ' 3 is active.
            If Not glfConsulta Then
                mskNrSequencia.Clear()
                cmbTpFormato.ListIndex = 0
                mskdtDocumento.Clear()
                mskcamArquivo.Clear()
                mskdsDocumento.Clear()
                mskNrSequencia.Enabled = True
                cmbTpFormato.Enabled = True
                mskcamArquivo.Enabled = True
                mskdtDocumento.Enabled = True
                cmdVisualizaDoc.Enabled = True
                lblFmtArq.Enabled = True

                If glfTabAtivo = 3 Then supVoltaCampo(mskNrSequencia)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try
    End Sub

    Public Sub mskcamArquivo_ButtonClick()

        Try
            ' The picker is loaded, filtered to files with the current extension, and shown
            ' modally (Show(1)), so the code below runs after the user closes it.
            VB6Methods.Load6(modSUFORMS.frmCaminhoArquivo)

            modSUFORMS.frmCaminhoArquivo.filArquivo.Pattern = $"*.{glfTpFormato}"
            modSUFORMS.frmCaminhoArquivo.lblArquivo.Enabled = True
            modSUFORMS.frmCaminhoArquivo.filArquivo.Enabled = True
            modSUFORMS.frmCaminhoArquivo.lblNmArquivo.Text = ""

            modSUFORMS.frmCaminhoArquivo.Show(1, Nothing)

            ' A backslash is added only when the directory lacks one, so "C:\Docs" with "a.pdf"
            ' gives "C:\Docs\a.pdf" and "C:\" gives "C:\a.pdf".
            mskcamArquivo.Text = Trim(modSUFORMS.frmCaminhoArquivo.dirDiretorio.Path) & (If(Right(modSUFORMS.frmCaminhoArquivo.dirDiretorio.Path, 1) = "\", "", "\")) & modSUFORMS.frmCaminhoArquivo.filArquivo.FileName

            supVoltaCampo(mskcamArquivo)
            supFechaForm(modSUFORMS.frmCaminhoArquivo)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try

    End Sub

    ''********************************************************************************
    ' Objetivo: valida uma informação selecionada no Dialog
    '********************************************************************************
    Private Function funValidaCamArquivo() As Boolean

        ' The result stays False unless every check passes; an exception also leaves it False.
        funValidaCamArquivo = False

        Try

            If Not supCampoPreenchidoTab(mskcamArquivo, SSTab, 2) Then Exit Function

            ' Existence on disk is checked only in the desktop environment; elsewhere a filled
            ' path is accepted as is.
            If supAmbienteDesktop() Then
                If Not File.Exists(mskcamArquivo.Text) Then
                    supSMsgBox("O arquivo informado não existe.", vbExclamation)
                    supVoltaCampoComSSTab(SSTab, mskcamArquivo, 2)
                    Exit Function
                End If
            End If

            funValidaCamArquivo = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try

    End Function

    Public Sub mskcamArquivo_Leave()

        If supValidaCampo(mskcamArquivo) Then funValidaCamArquivo()
    End Sub

    ''********************************************************************************
    ' Objetivo: Valida o codigo da Classe informado na aba de Outros.
    '********************************************************************************
    Public Sub mskcdClasseReduzido_ButtonClick()

        'Armenena o retorno da consulta na variável global
        sugConsultaTabela(1, "")

        ' Verifica se algum dado foi selecionado
        If glbItemSelect <> "" Then
            ' Sending TAB moves focus off the field so its own leave validation runs on the chosen
            ' code; the other lookup buttons follow the same pattern.
            mskcdClasseReduzido.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

    End Sub
    ''********************************************************************************
    ' Objetivo: Valida o codigo do Local Fisico informado na aba de Outros.
    '********************************************************************************
    Public Sub mskcdLocalFisico_ButtonClick()

        'Armenena o retorno da consulta na variável global
        sugConsultaTabela(5, "")

        ' Verifica se algum dado foi selecionado
        If glbItemSelect <> "" Then
            ' Same pattern as the class lookup, using query 5 for the physical location code.
            mskcdLocalFisico.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

    End Sub
    '/ Fim do método ButtonClick

    ''********************************************************************************
    ' Objetivo: Lista a consulta de GrupoPoduto
    '********************************************************************************
    Public Sub mskcdProduto_ButtonClick()
        'Armenena o retorno da consulta na variável global
        sugConsultaTabelaPaginada(Me.Form, 4, False)

        ' Verifica se algum dado foi selecionado
        If glbItemSelect <> "" Then
            ' Uses the paginated lookup bound to this form instead of sugConsultaTabela.
            mskcdProduto.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

    End Sub


    '/ Fim do método ButtonClick

    ''********************************************************************************
    ' Objetivo: Chama a consulta de UnidadeMedida.
    '********************************************************************************
    Public Sub mskcdUnidadeMedida_ButtonClick()

        'Armenena o retorno da consulta na variável global
        sugConsultaTabela(3, "")

        ' Verifica se algum dado foi selecionado
        If glbItemSelect <> "" Then
            ' Same pattern, using query 3 for the unit of measure.
            mskcdUnidadeMedida.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

    End Sub

    Public Sub mskCdTpMaterialAf_ButtonClick()

        'Armenena o retorno da consulta na variável global
        sugConsultaTabela(6, "")

        ' Verifica se algum dado foi selecionado
        If glbItemSelect <> "" Then
            ' Same pattern, using query 6; the tribunal type combo depends on this code being
            ' filled.
            mskCdTpMaterialAf.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

    End Sub

    Public Sub mskdsDocumento_KeyPress(ByRef KeyAscii As Short)

        ' Discards the Enter keystroke (code 13) typed in the description field.
        If KeyAscii = 13 Then KeyAscii = 0

    End Sub

    Public Sub mskdsDocumento_Leave()

        Try

            Dim Cont As Short
            Dim blnAchou As Boolean

            blnAchou = False

            ' Objetivo: Validação se há conteudo em mskNrSequencia
            If String.IsNullOrEmpty(mskNrSequencia.Text) Then Exit Sub

            If Not supValidaCampo(mskdsDocumento) Then
                Exit Sub
            End If

            ' Required fields are checked in order (format, file path, date, description) and the
            ' first failure stops the commit.
            If Not supCampoPreenchido(cmbTpFormato) Then
                Exit Sub
            End If

            ' The file path is validated only while its field is enabled.
            If mskcamArquivo.Enabled Then
                If Not funValidaCamArquivo() Then Exit Sub
            End If

            If Not supCampoPreenchido(mskdtDocumento) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskdsDocumento) Then
                Exit Sub
            End If

            ' Looks for an existing row with the same sequence; a row already stored (inCarregado)
            ' only takes the new description and is marked inAlterado, while a row not yet stored
            ' has all its fields overwritten.
            For Cont = 0 To VB6ArrayMethods.UBound6(glfDocumentos, 1)
                If glfDocumentos(Cont).nrSequencia = CDbl(mskNrSequencia.Text) Then
                    If glfDocumentos(Cont).inCarregado Then
                        glfDocumentos(Cont).inAlterado = True
                        glfDocumentos(Cont).dsDocumento = mskdsDocumento.Text
                    Else
                        glfDocumentos(Cont).inTipoFormato = glfCdTpFormato
                        glfDocumentos(Cont).dsTipoFormato = glfTpFormato
                        glfDocumentos(Cont).dtGravaDoc = mskdtDocumento.Text
                        glfDocumentos(Cont).endArquivo = mskcamArquivo.Text
                        glfDocumentos(Cont).dsDocumento = Trim(mskdsDocumento.Text)
                    End If
                    blnAchou = True
                    Exit For
                End If
            Next

            ' No match appends a row: an upper bound of 2 becomes 3 and index 3 receives the entry
            ' with inCarregado and inAlterado False, marking it as new.
            If Not blnAchou Then
                ReDim Preserve glfDocumentos(VB6ArrayMethods.UBound6(glfDocumentos, 1) + 1)
                glfDocumentos(VB6ArrayMethods.UBound6(glfDocumentos, 1)).nrSequencia = mskNrSequencia.Text
                glfDocumentos(VB6ArrayMethods.UBound6(glfDocumentos, 1)).inTipoFormato = glfCdTpFormato
                glfDocumentos(VB6ArrayMethods.UBound6(glfDocumentos, 1)).dsTipoFormato = glfTpFormato
                glfDocumentos(VB6ArrayMethods.UBound6(glfDocumentos, 1)).dtGravaDoc = mskdtDocumento.Text
                glfDocumentos(VB6ArrayMethods.UBound6(glfDocumentos, 1)).endArquivo = mskcamArquivo.Text
                glfDocumentos(VB6ArrayMethods.UBound6(glfDocumentos, 1)).dsDocumento = mskdsDocumento.Text
                glfDocumentos(VB6ArrayMethods.UBound6(glfDocumentos, 1)).inCarregado = False
                glfDocumentos(VB6ArrayMethods.UBound6(glfDocumentos, 1)).inAlterado = False
            End If

            ' The grid's row count follows the array's upper bound, so elements 0 to 3 give 3
            ' rows.
            trgSequencias.Rows = VB6ArrayMethods.UBound6(glfDocumentos, 1)
            trgSequencias.Refresh(0)

            ' After a commit the entry fields are cleared and re-enabled and focus returns to the
            ' sequence field on tab 2 for the next document.
            mskNrSequencia.Clear()
            cmbTpFormato.ListIndex = 0
            mskdtDocumento.Clear()
            mskcamArquivo.Clear()
            mskdsDocumento.Clear()
            mskNrSequencia.Enabled = True
            cmbTpFormato.Enabled = True
            mskcamArquivo.Enabled = True
            mskdtDocumento.Enabled = True
            cmdVisualizaDoc.Enabled = True
            supVoltaCampoComSSTab(SSTab, mskNrSequencia, 2)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try

    End Sub
End Class
