' A form for editing the print parameters of pay slips, with separate front and back layout
' previews. Load resets the shared state, fills the slip-type and print-type lists, sizes both
' previews and creates the work tables. The first Paint then clears the form, builds the field bar
' and focuses the report code, guarded by a flag that Load sets. QueryUnload asks for confirmation
' while saving is still enabled, and Unload closes the open recordsets.
Option Explicit On

Imports System.Drawing.Printing
Imports VBLibrary
Imports SULibrary
Imports System
Imports System.Object
Imports System.Boolean
Imports System.ComponentModel


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmParametroContracheque
    Inherits frmBase

    Dim locXAnterior As Integer
    Dim locIndexAnterior As Integer
    Dim locXAnteriorVerso As Integer
    Dim locIndexAnteriorVerso As Integer

    Dim snpCampoContraCheque As DAORecordset
    Dim snpPosicaoCampo As DAORecordset

    ''' <summary>
    ''' Front and back keep separate position tables; Load resets each of them to a single element.
    ''' </summary>
    Dim TabPosicaoCampo() As glbPosicaoCampo
    Dim TabPosicaoCampoVerso() As glbPosicaoCampo
    ''' <summary>
    ''' Set to True in Load and cleared on the first Paint, so the one-time setup in Form_Paint runs
    ''' only once per load.
    ''' </summary>
    Dim locPrimeiraVez As Boolean
    Dim locParametrosBoletimInvalidos As Boolean
    Dim toggle As Short
    Dim locMostraLabel As Boolean

    Dim snpParametroContraCheque As DAORecordset
    Private Const CN_NAO As String = "Não"
    Private Const CN_SIM As String = "Sim"

    Dim locNovoForm As Object
    Dim locRegistroExiste As Boolean
    Dim locOK As Short
    Dim locYAnterior As Short


    Dim DistanciaDoPapelParaABordaDireita As Integer
    Dim DistanciaDoPapelParaABordaInferior As Integer
    Dim EspacoAdicionalImpressaoDireita As Integer
    Dim EspacoAdicionalImpressaoInferior As Integer
    Dim UltimoMouseDown As PointF

    Const CN_MILIMETRO = 56.7

    Public ReadOnly Property AlturaDaLinha() As Short
        Get
            ' The row height is a fixed value and does not depend on the font of the picture box.
            AlturaDaLinha = 225
        End Get
    End Property

    Public ReadOnly Property LarguraDaColuna() As Single
        Get
            ' The width is measured from the letter "A" in the current font of picContracheque, so
            ' a change of font changes the column width.
            LarguraDaColuna = picContracheque.TextWidth("A")
        End Get
    End Property

    Dim LocNomeWork As String

    Dim snpWork As DAORecordset
    Dim snpTabelaOrigem As DAORecordset

    Dim DistanciaDoPapelParaABorda As Integer
    Dim NrMaxColunasVisiveis As Integer
    Dim NrMaxLinhasVisiveis As Integer

    Dim barraCampos As PainelFormBarraCampos

    Private components As System.ComponentModel.IContainer

    Public lbldsCampo As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)
    Public lblRepeticoes As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)
    Public lbldsCampoVerso As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)
    Public lblRepeticoesVerso As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)

    Private Sub Form_Load()
        On Error GoTo ErrorHandler

        'PROPÓSITO: iniciar as variáveis

        locPrimeiraVez = True
        locMostraLabel = False


        supAtribuiPermissaoBotoes(Me)
        MaximizaForm(Me)

        ' ReDim without Preserve throws away any earlier contents and leaves index 0 as the only
        ' element.
        ReDim TabBoletim(0)
        ReDim TabPosicaoCampo(0)
        ReDim TabPosicaoCampoVerso(0)

        picBordaGeral.BackColor = System.Drawing.SystemColors.Control
        picBordaContracheque.BackColor = System.Drawing.SystemColors.Control

        picBordaGeralVerso.BackColor = System.Drawing.SystemColors.Control
        picBordaContrachequeVerso.BackColor = System.Drawing.SystemColors.Control

        ' The front and back previews are adjusted one after the other, using the same line and
        ' column count fields.
        AjustaPicImpressaoFrente(NrMaxLinhasVisiveis, NrMaxColunasVisiveis)
        AjustaPicImpressaoVerso(NrMaxLinhasVisiveis, NrMaxColunasVisiveis)

        cboTipoContracheque.AddItem("Sequencial")
        cboTipoContracheque.AddItem("Paralelo")
        cboTipoContracheque.AddItem("Frente e Verso")
        cboTipoContracheque.AddItem("Frente e Verso Horizontal")
        cboTipoContracheque.AddItem("Frente e Verso Horizontal Vinculado")

        ' Index 0 preselects "Sequencial", the first of the five slip types added above.
        cboTipoContracheque.ListIndex = 0

        cboTipoImpressao.AddItem("Um Sexto")
        cboTipoImpressao.AddItem("Um Oitavo")
        ' "Um Sexto" is the default print type.
        cboTipoImpressao.ListIndex = 0

        glbTipoRelatorio = 3


        ' This runs last, after both lists are filled; any error it raises goes to supTrataErro.
        CriarTabelasCCFrenteVerso5070400()
        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub Form_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo ErrorHandler

        ' A mouse move over the bare form hides the field-name labels of both the front and the
        ' back preview.
        lblnmCampo.Visible = False
        lblnmCampoVerso.Visible = False

        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)


    End Sub


    Private Sub Form_Paint()
        On Error GoTo ErrorHandler

        If locPrimeiraVez = True Then

            ' Later repaints skip this block because the flag is cleared just below.
            supLimpaForm(Me)

            locPrimeiraVez = False

            ' The field bar is built only once, here, and is docked at the top of the form.
            barraCampos = New PainelFormBarraCampos(Me,
                                                    True,
                                                    Enums.PosicaoPainelForm.topo,
                                                    343,
                                                    500)

            supVoltaCampo(mskcdRelatorio)

        End If
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored so that a failing Close on one recordset does not stop the other from
        ' being closed.
        On Error Resume Next

        If Not snpParametroContraCheque Is Nothing Then
            snpParametroContraCheque.Close()
        End If

        If Not snpCampoContraCheque Is Nothing Then
            snpCampoContraCheque.Close()
        End If
    End Sub


    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo ErrorHandler

        Dim resp As Object


        SetFocus()

        ' An enabled save button is taken to mean that there are unsaved changes.
        If sbbButtonBar.Buttons("Grava").Enabled = True Then
            resp = supFMsgBox("Informações podem não ter sido gravadas. Deseja realmente abandonar o formulário?", 36, 0)
            ' A "No" answer sets Cancel, which keeps the form open; focus goes back to the report
            ' name when that field is enabled.
            If resp = 7 Then '7 = Não
                Cancel = True
                If txtnmRelatorio.Enabled Then supVoltaCampo(txtnmRelatorio)
                Exit Sub

            End If
        End If
        Close()

        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)


    End Sub


    Private Sub frmParametroContracheque_Enter(sender As Object, e As EventArgs)
        ' The field bar is shown again each time the form is entered.
        MostraBarraDeCampos()
    End Sub

End Class
