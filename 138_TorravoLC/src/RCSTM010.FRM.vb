' Declares the controls of a tabbed form and opens that form for a process record.
' AmbienteIntegrado reads a KEY value from a pipe-separated parameter string. It binds the form to
' clsProcesso and passes that same object to asPainelProcesso before loading the process fields.
' The form's shared state is held in four private fields, which AmbienteIntegrado sets. If loading
' fails, the form unloads itself, and any exception is shown to the user as a critical message
' box.
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports Newtonsoft.Json

Partial Public Class frmExecucaoAudesp
    Inherits SUControls.SUForm

    Public WithEvents fraInexecucao As SUControls.SUFrame
    Public WithEvents cboFL_INEXECUCAO_SANSOES As SUControls.SUComboBox
    Public WithEvents cboFL_INEXECUCAO_EXISTE As SUControls.SUComboBox
    Public WithEvents mskDS_INEXECUCAO_MOTIVO As SUControls.SUMask
    Public WithEvents mskDATA_ABERTURA_PROCEDIMENTO_ADM As SUControls.SUMask
    Public WithEvents lblFL_INEXECUCAO_SANSOES As SUControls.SULabel
    Public WithEvents lblFL_INEXECUCAO_EXISTE As SUControls.SULabel
    Public WithEvents ocxTab_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents fraCorpoTecnico As SUControls.SUFrame
    Public WithEvents cboFL_CORPOTEC_OBRACREA As SUControls.SUComboBox
    Public WithEvents cboFL_CORPOTEC_OBRAPREPOSTO As SUControls.SUComboBox
    Public WithEvents cboFL_CORPOTEC_OBRARESPONSAVEIS As SUControls.SUComboBox
    Public WithEvents fraCorpo As SUControls.SUFrame
    Public WithEvents cboFL_CORPOTEC_OBJETOSERV As SUControls.SUComboBox
    Public WithEvents cboFL_CORPOTEC_CONTRATADA As SUControls.SUComboBox
    Public WithEvents cboFL_CORPOTEC_CESSAOMO As SUControls.SUComboBox
    Public WithEvents cboFL_CORPOTEC_CONTROLESERV As SUControls.SUComboBox
    Public WithEvents lblFL_CORPOTEC_OBJETOSERV As SUControls.SULabel
    Public WithEvents lblFL_CORPOTEC_CONTRATADA As SUControls.SULabel
    Public WithEvents lblFL_CORPOTEC_CESSAOMO As SUControls.SULabel
    Public WithEvents lblFL_CORPOTEC_CONTROLESERV As SUControls.SULabel
    Public WithEvents lblFL_CORPOTEC_OBRACREA As SUControls.SULabel
    Public WithEvents lblFL_CORPOTEC_OBRAPREPOSTO As SUControls.SULabel
    Public WithEvents lblFL_CORPOTEC_OBRARESPONSAVEIS As SUControls.SULabel
    Public WithEvents ocxTab_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents fraConferenciaMedicao As SUControls.SUFrame
    Public WithEvents cboFL_MEDICAO_SUPRESSAOOBRA As SUControls.SUComboBox
    Public WithEvents mskNR_MEDICAO As SUControls.SUMask
    Public WithEvents cboFL_MEDICAO_EXISTEMEDICAO As SUControls.SUComboBox
    Public WithEvents mskDT_MEDICAO As SUControls.SUMask
    Public WithEvents mskVL_MEDICAO_PERCENTUAL As SUControls.SUMask
    Public WithEvents trgResponsavelMedicao As SUControls.SUGrid
    Public WithEvents lblFL_MEDICAO_SUPRESSAOOBRA As SUControls.SULabel
    Public WithEvents lblFL_MEDICAO_EXISTEMEDICAO As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskPKID As SUControls.SUMask
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist4 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist5 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist6 As SUControls.SUTabAssist

#Region " Variaveis privadas - File scope "
    ''' <summary>
    ''' Holds the same object as clsProcesso, assigned in AmbienteIntegrado, so the panel and this
    ''' form work on one shared process record.
    ''' </summary>
    Private glfProcesso As clsProcessoLicitatorio
    ''' <summary>
    ''' Holds the value that follows the "KEY" token in the parameter string, or stays empty when
    ''' the token is not present.
    ''' </summary>
    Private glfKey As String
    ''' <summary>
    ''' Set to True on every call to AmbienteIntegrado.
    ''' </summary>
    Private glfPermiteGravacao As Boolean

    'Indica se "asPainelProcesso" esta sendo inicializado pela tela
    Private glfInicializaProcesso As Boolean
#End Region

    ''' <summary>
    ''' Carrega codigo de processo e inicializa PainelProcesso com conteudo correto
    ''' </summary>
    ''' <param name="parParametros">Codigo do Processo</param>
    Public Sub AmbienteIntegrado(ByVal parParametros As String, ByVal parRegistro As DAORecordset)
        Try

            ' Cleared first so that a call without a KEY token does not keep a key left over from
            ' an earlier call.
            glfKey = String.Empty
            If Trim(parParametros) <> "" Then
                ' Splits on "|" with no limit on the number of pieces, so "KEY|123|X" gives three
                ' elements, and the element after "KEY" becomes glfKey ("123").
                Dim lclParParam As String() = VB6Methods.Split6(parParametros, "|", -1, CompareMethod.Binary)
                ' Walks every element, so if "KEY" appears twice, the value after the last one
                ' wins.
                For lclLoop As Short = 0 To VB6ArrayMethods.UBound6(lclParParam, 1)
                    Select Case lclParParam(lclLoop)
                        Case "KEY"
                            glfKey = lclParParam(lclLoop + 1)
                    End Select
                Next
            End If
            glfProcesso = clsProcesso
            glfPermiteGravacao = True
            glfInicializaProcesso = False
            ' Initialises the panel with the process before this form checks EOF or loads any
            ' fields.
            asPainelProcesso.Inicializa(glfProcesso)
            ' On EOF no fields are loaded, and the form stays open.
            If Not glfProcesso.EOF Then
                If Not funCarregaCamposProcesso() Then
                    ' A False result from funCarregaCamposProcesso closes this form.
                    VB6Methods.Unload6(Me)
                End If
                Exit Sub
            End If
        Catch ex2 As Exception
            ' Builds the message from the VB Err object, not from ex2.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class
