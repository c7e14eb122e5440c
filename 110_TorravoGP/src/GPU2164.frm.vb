' Edits label print settings: loading sets up the print-type list and a bitmap the size of the
' label preview, and the first paint clears the form, adds a side panel of fields and puts focus
' on the report code. Closing with the save button enabled asks before abandoning changes, and
' unloading closes the recordsets that were opened. Deleting removes the report's parameter row
' and field positions in one transaction, then logs the change and clears the form.
Imports SULibrary.clsMensagem
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GP.Comum.modComum
Imports GP.Comum.EtiquetasComum
Imports VBLibrary.SystemHelpers
Imports VBLibrary.VB6Methods
Imports GP.Comum.clsBuscaTags
Imports SULibrary
Imports SUControls
Imports GP.Comum

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmParametroEtiqueta
    Inherits frmBase


    Private locnrTamanhoRegistro As Integer
    Private locXAnterior As Integer
    Private locIndexAnterior As Integer
    Private snpCampoEtiqueta As DAORecordset
    Private snpPosicaoCampo As DAORecordset
    Private TabPosicaoCampo() As glbPosicaoCampo
    ''' <summary>
    ''' Set in Form_Load and cleared by the first Form_Paint, so the clearing, field panel creation
    ''' and focus move happen once per load.
    ''' </summary>
    Private locPrimeiraVez As Boolean
    Private SNPParametroEtiqueta As DAORecordset
    Private locRegistroExiste As Boolean
    Private LocFechaForm As Boolean

    Public lbldsCampo As VB6ControlArray(Of SUSSPanel)

    Private Const CN_EXCLUI As String = "EXCLUI"
    Private Const CN_MILIMETRO As Double = 56.7

    Private DistanciaDoPapelParaABordaDireita As Integer
    Private DistanciaDoPapelParaABordaInferior As Integer

    Private EspacoAdicionalImpressaoDireita As Integer
    Private EspacoAdicionalImpressaoInferior As Integer
    Private DistanciaDoPapelParaABorda As Integer

    Private NrMaxColunasVisiveis As Integer
    Private NrMaxLinhasVisiveis As Integer

    Private UltimoMouseDown As System.Drawing.PointF

    Private bm As System.Drawing.Bitmap

    Private barraCampos As PainelFormBarraCampos

    Dim StatusLog As Short

    Dim LocNomeWork As String
    Dim snpWork As DAORecordset
    Dim snpTabelaOrigem As DAORecordset

    Private components As System.ComponentModel.IContainer

    Public ReadOnly Property AlturaDaLinha() As Short
        Get
            ' A fixed height, whatever font the preview uses.
            Return 225
        End Get
    End Property

    Public ReadOnly Property LarguraDaColuna() As Single
        Get
            ' Measured from one character in the preview's current font, so it changes whenever
            ' that font changes.
            Return picEtiqueta.TextWidth("A")
        End Get
    End Property

    Private Sub Form_Load()
        Try

            Call supAtribuiPermissaoBotoes(Me)

            Call modRotinasForms.MaximizaForm(Me)
            locPrimeiraVez = True
            ReDim TabBoletim(0)
            ReDim TabPosicaoCampo(0)

            AjustaPicImpressao(NrMaxLinhasVisiveis, NrMaxColunasVisiveis)
            cboTipoImpressao.AddItem("Um Sexto", -1)
            cboTipoImpressao.AddItem("Um Oitavo", -1)
            ' Index 0 selects "Um Sexto" as the default print type.
            cboTipoImpressao.ListIndex = 0

            ' Type 2 is the same value the delete statement filters on with cdTipoRelatorio = 2.
            glbTipoRelatorio = 2
            IncluiTipoRelatorioXCampo()

            glbControl = sbbButtonBar
            ' Created after AjustaPicImpressao, so the bitmap takes the preview's client size as
            ' it stands at that point.
            bm = New System.Drawing.Bitmap(picEtiqueta.ClientRectangle.Width, picEtiqueta.ClientRectangle.Height)
        Catch e As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub Form_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            lblnmCampo.Visible = False
        Catch e As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Paint()
        Try
            If locPrimeiraVez Then
                supLimpaForm(Me)
                locPrimeiraVez = False
                barraCampos = New PainelFormBarraCampos(Me, True, Enums.PosicaoPainelForm.DireitaForm, 343, 500)
                ' Focus goes to the report code field once the form has been cleared.
                Call supVoltaCampo(mskcdRelatorio)
            End If
        Catch e As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            Call SetFocus()
            LocFechaForm = True
            ' An enabled save button means there are unsaved edits. Answering No cancels the
            ' unload and refocuses the name field if it is editable; Yes lets the unload go ahead.
            If sbbButtonBar.ButtonEnabled("Grava") Then
                If supFMsgBox(CN_CONFIRMA_ABADONO, vbExclamation + vbYesNo) = vbNo Then
                    Cancel = True
                    If txtnmRelatorio.Enabled Then Call supVoltaCampo(txtnmRelatorio)
                End If
            Else
                Call Close()
            End If

        Catch e As Exception

            Call supTrataErro(Err)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' Each recordset is closed only if it was opened, so an unload before any query does
            ' not touch Nothing.
            If Not SNPParametroEtiqueta Is Nothing Then SNPParametroEtiqueta.Close()
            If Not snpCampoEtiqueta Is Nothing Then snpCampoEtiqueta.Close()
            Screen6.MousePointer = vbDefault
        Catch e As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        If supConfirmaExclusao() Then
            On Error GoTo TrataErro
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Exit Sub
            End If
            ' The code is put straight into the SQL text, so anything non-numeric ends the routine
            ' before a transaction is started.
            If Not IsNumeric(mskcdRelatorio.Text) Then Exit Sub

            Call supBeginTrans()
            ' The parameter row is deleted only for type 2, but the position rows below match on
            ' cdRelatorio alone.
            glbSQL = "DELETE FROM ParametroRelatorio WHERE "
            glbSQL = glbSQL & "cdTipoRelatorio = 2 and "
            glbSQL = glbSQL & "cdRelatorio = " & mskcdRelatorio.Text

            ' A result of 0 from supCreateRecordset ends the routine at once.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
                Exit Sub
            End If
            glbSQL = "DELETE from "
            glbSQL = glbSQL & "PosicaoCampoRelatorio WHERE "
            glbSQL = glbSQL & " PosicaoCampoRelatorio.cdRelatorio = " & mskcdRelatorio.Text

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
                Exit Sub
            End If
            ' The log entry is written before the commit. For example, code 15 logs "EXC
            ' POSICAOCAMPORELATORIO - cdTipoRelatorio:2;cdRelatorio:15".
            supLogAtualizacao(sbbButtonBar.Menu, "EXC POSICAOCAMPORELATORIO - cdTipoRelatorio:2;cdRelatorio:" & mskcdRelatorio.Text)
            Call supCommitTrans()
            Call supLimpaForm(Me)
            Exit Sub
TrataErro:
            ' CORRIGIDO retries the failing statement with Resume. CANCELADO falls through to
            ' clear the form and reset the cursor. Any other result leaves the form unchanged.
            Select Case supVerificaErro(Err)
                Case CORRIGIDO
                    Resume
                Case CANCELADO
                Case Else
                    Exit Sub
            End Select

            Call supLimpaForm(Me)
            Screen6.MousePointer = vbDefault
        End If

    End Sub

End Class
