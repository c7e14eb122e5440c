' Collects report filters and hands them to a report-configuration dialog. Form_Load sizes the
' unit and department input masks from global settings. When departments are in use, it reads
' department captions from ParametrosOrcamento. When SISTEMA_ENTRADA matches a given value, it
' also points the shared database globals at another set. A "#LIMPAR#" tag makes the first Paint
' clear the form once, and Form_Unload restores the database globals. cmdConfigura_Click resets
' the public report variables, loads them from this form, opens the configuration dialog in
' monthly mode and then clears the form for the next run.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Windows.Forms
Imports VBLibrary.VB6Array
Imports VBLibrary.VBRUN


Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Form_Load shows or hides mskcdDepartamento and lblmskDepartamento, together with the first
    ''' optListar option, according to glbUsaDepartamento.
    ''' </summary>
    Public WithEvents fra91 As SUControls.SUFrame
    Public WithEvents chkIntra As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskNrPaginaInicial As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents fraNivel As SUControls.SUFrame
    Public WithEvents spnNivel As VBLibrary.VB6UpDown
    Public WithEvents mskcdNivel As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents fraUnidadeGestora As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
    Public WithEvents mskCdOrgao As SUControls.SUMask
    Public WithEvents mskCdUnidade As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents lblmskDepartamento As SUControls.SULabel
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents mskDtMesInicial As SUControls.SUMask
    Public WithEvents mskDtMesFinal As SUControls.SUMask
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents fraOpcao As SUControls.SUFrame
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region

    ''' <summary>
    ''' Public report variables are wiped before being refilled, so values from a previously run
    ''' report cannot leak into this one.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        Try

            ' Lets pending window messages run before the report settings are built.
            VBLibrary.VB6Methods.DoEvents6()

            '.................................................................................................. Limpando as variáveis PUBLICAS.
            '----------------------------------------------------------------------------------------------------------------------------------------
            supLimpaVariaveisRelatorio()

            '...................................................................................................  Colocando as informações.
            '----------------------------------------------------------------------------------------------------------------------------------------
            glbcdRelatorio = loccdRelatorio                                      'Coloca o código do relatório na variável Pública

            glbdsTitulo1.Value = locdsTitulo1                                    'Coloca o titulo do relatório na variável Pública
            glbnrTitulo1 = 80                                                    'Coloca o tamanho do titulo

            glbdsTitulo2.Value = locdsTitulo2                                    'Coloca o 2o. Titulo do relatório na variável Pública
            glbnrTitulo2 = 80                                                    'Coloca o tamanho do titulo 2

            ' The generic helper creates the configuration form and returns its settings object;
            ' its period selection is forced to monthly before the dialog opens.
            Dim configuracao As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
            configuracao.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
            supAbreFormModal(configuracao, "", True)

            ' Runs after the modal dialog returns, resetting the inputs and putting focus back on
            ' the first report option, which Form_Load also selects by default.
            supLimpaForm(Me)
            supVoltaCampo(optOpcaoRelatorio(0))

        Catch Excecao As Exception

            ' The message appends the translated error and adds the line number only when Erl is
            ' above zero; every handler in this form follows this pattern.
            supSMsgBox("O seguinte erro aconteceu na Sub: cmdConfigura_Click" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & CStr(Erl), ""), vbCritical + vbOKOnly)

        End Try

    End Sub


    Private Sub Form_Load() Handles MyBase.Load

        Dim rstRegistro As VBLibrary.DAORecordset

        Try

            '...................................................................................................... Help ~ ID ~ CAPTION
            '------------------------------------------------------------------------------------------------------------------------------------------------
            subPoeHelpContexIdObjetos(Me)

            '------------------------------------------------------------------ Carrega as permissões deste formulário.
            supAtribuiPermissaoBotoes(Me)

            '------------------------------------------------------------------ Centraliza o Form na tela.
            supCentralizaForm(Me)

            '------------------------------------------------------------------ Transforma o label do Form em transparente.
            supTornaLabelTransparente(Me)

            ' The first report option is the default choice each time the form loads.
            optOpcaoRelatorio(0).Value = True

            ' A unit length of 2 gives the two-position mask; any other value, such as 3 or 4,
            ' falls to the three-position mask.
            If glbTamMascaraUnidade = 2 Then

                mskCdUnidade.Mask = "#0"

            Else

                mskCdUnidade.Mask = "##0"

            End If

            If glbUsaDepartamento Then

                mskcdDepartamento.Visible = True
                lblmskDepartamento.Visible = True
                optListar(0).Visible = True

                ' Department length 2 gives two positions and 3 gives three; any other value, for
                ' example 4 or 5, gets the four-position mask.
                If glbTamMascaraDepartamento = 2 Then

                    mskcdDepartamento.Mask = "#0"

                ElseIf glbTamMascaraDepartamento = 3 Then

                    mskcdDepartamento.Mask = "##0"

                Else

                    mskcdDepartamento.Mask = "###0"

                End If

                ' Only the first row of the parameters table is read, for the department captions.
                glbSQL = "SELECT * FROM ParametrosOrcamento"

                ' If the recordset cannot be opened, loading stops here: Me.Tag is never set, so
                ' Form_Paint will not clear the form, and the database switch below is skipped.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                        SULibrary.TipoRecordset.rdOpenDynamic, glbPlataforma, rstRegistro) Then

                    VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub

                End If

                ' With an empty parameters table, the label and option keep their designer
                ' captions.
                If Not rstRegistro.EOF Then

                    ' The header text is fitted to the label's width, while the option caption
                    ' appends the trimmed short department name.
                    lblmskDepartamento.Caption = funBuscaCabecalhoDepartamento(lblmskDepartamento.Width, rstRegistro!dsDepartamento.Value, Me)
                    optListar(0).Caption = "Órgao/Unid&ade/" & Trim(rstRegistro!dsDeptoReduzido.Value)

                End If

                rstRegistro.Close()

            Else

                mskcdDepartamento.Visible = False
                lblmskDepartamento.Visible = False
                optListar(0).Visible = False

            End If '................................................................................................................................ glbUsaDepartamento

            ' The marker is consumed by Form_Paint so the clearing happens once, on the first
            ' paint after loading.
            Me.Tag = "#LIMPAR#"

            ' The three database globals are switched as a group here and switched back in
            ' Form_Unload, so any change must keep both places paired.
            If SISTEMA_ENTRADA = "IAcetil" Then
                glbDatabase = glbDatabaseCP
                glbNomeDatabase = glbNomeDataBaseCP
                glbDataBaseODBC = glbDataBaseCPODBC
            End If

        Catch Excecao As Exception

            supSMsgBox("O seguinte erro aconteceu na Sub: Form_Load" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & CStr(Erl), ""), vbCritical + vbOKOnly)

        End Try

    End Sub


    ''' <summary>
    ''' Paint can fire many times, but the tag check limits clearing and enabling KeyPreview to the
    ''' first paint. KeyPreview lets the form see keystrokes before its controls do.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint

        Try

            If Me.Tag = "#LIMPAR#" Then

                Me.Tag = ""

                supLimpaForm(Me)

                Me.KeyPreview = True

            End If

        Catch Excecao As Exception

            supSMsgBox("O seguinte erro aconteceu na Sub: Form_Paint" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & CStr(Erl), ""), vbCritical + vbOKOnly)

        End Try


    End Sub

    ''' <summary>
    ''' The form is hidden before the globals are restored, so it disappears even if the cleanup
    ''' below raises an error.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        Me.Hide()

        '------------------------------------------------------------------------------------------------------------------------------------------------

        Try

            If SISTEMA_ENTRADA = "IAcetil" Then
                glbDatabase = glbDataBaseIA
                glbNomeDatabase = glbNomeDataBaseIA
                glbDataBaseODBC = glbDataBaseIAODBC
            End If

            ' Releases the shared reference held in clsGrupoUnidadeGestora when the form closes.
            clsGrupoUnidadeGestora = Nothing


        Catch Excecao As Exception

            ' The Cancel argument is included in the message to show the unload state at the
            ' moment of the error.
            supSMsgBox("O seguinte erro aconteceu na Sub: Form_Unload" & vbNewLine & vbNewLine & "Parâmetro(s) da Sub:" & vbNewLine & "Cancel = " & CStr(Cancel) & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & CStr(Erl), ""), vbCritical + vbOKOnly)

        End Try

    End Sub

End Class
