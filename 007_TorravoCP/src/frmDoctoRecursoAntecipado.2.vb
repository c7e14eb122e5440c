' Handles a data-entry form with two choice lists, one for the commitment kind and one for the
' document type, plus the fields that depend on them. Form_Load sets up the form, fills both
' lists, selects their first items and sets the Tag to "#LIMPAR#". The first Form_Paint that sees
' that Tag calls LimpaForm, clears the Tag and turns on KeyPreview. The Leave handlers store each
' choice as a one-based code in locidEmpenho or locTpDocumento and enable, disable or fill the
' related fields.
Partial Public Class frmDoctoRecursoAntecipado
    Inherits SUControls.SUForm

    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents mskDtMovimento As SUControls.SUMask
    Public WithEvents fraEmpenho As SUControls.SUFrame
    Public WithEvents cmbIdEmpenho As SUControls.SUComboBox
    Public WithEvents txtNrEmpenho As SUControls.SUMask
    Public WithEvents mskdtAnoRestos As SUControls.SUMask
    Public WithEvents SpndtAnoRestos As VBLibrary.VB6UpDown
    Public WithEvents mskNrSubempenho As SUControls.SUMask
    Public WithEvents txtnrMovtoPrestacao As SUControls.SUMask
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents fraDocumento As SUControls.SUFrame
    Public WithEvents mskValidaCPF As SUControls.SUMask
    Public WithEvents txtdsDespesa As SUControls.SUMask
    Public WithEvents cmbTpDocumento As SUControls.SUComboBox
    Public WithEvents txtNrDocumento As SUControls.SUMask
    Public WithEvents mskdtEmissao As SUControls.SUMask
    Public WithEvents txtValor As SUControls.SUMask
    Public WithEvents mskCdFornecedor As SUControls.SUMask
    Public WithEvents mskDtVencimento As SUControls.SUMask
    Public WithEvents txtNrSerie As SUControls.SUMask
    Public WithEvents txtnrAIDF As SUControls.SUMask
    Public WithEvents txtnrEletronica As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblFonteRecurso As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel

    ''' <summary>
    ''' Records in the combo's Tag that its list was opened.
    ''' </summary>
    Private Sub cmbIdEmpenho_DropDown() Handles cmbIdEmpenho.DropDown
        Me.cmbIdEmpenho.Tag = "Drop Down"
    End Sub


    Private Sub cmbIdEmpenho_Leave() Handles cmbIdEmpenho.Leave

        ' Nothing changes unless supValidaCampo accepts the combo.
        If SULibrary.modSULIB.supValidaCampo(cmbIdEmpenho) Then
            ' The code is one-based, so "2-Restos a Pagar" at ListIndex 1 gives 2.
            locidEmpenho = cmbIdEmpenho.ListIndex + 1
            ' VerificaFrameEmpenho is called only after locidEmpenho holds the new code.
            VerificaFrameEmpenho()
            ' Of the four loaded items, codes 1 (Orçamentário) and 3 (Subempenho) fill the year
            ' from the global movement date, and codes 2 and 4 clear the field.
            If locidEmpenho = 1 Or locidEmpenho = 3 Or locidEmpenho = 5 Then
                Me.mskdtAnoRestos.Text = Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
            Else
                Me.mskdtAnoRestos.Text = ""
            End If
        End If

    End Sub

    Private Sub cmbTpDocumento_DropDown() Handles cmbTpDocumento.DropDown
        Me.cmbTpDocumento.Tag = "Drop Down"
    End Sub

    Private Sub cmbTpDocumento_Leave() Handles cmbTpDocumento.Leave


        If Not SULibrary.modSULIB.supValidaCampo(cmbTpDocumento) Then Exit Sub

        ' Items are added in code order, so ListIndex + 1 equals the ItemData value: "3 - Nota
        ' Fiscal Eletrônica de Serviços" at index 2 gives 3.
        locTpDocumento = Me.cmbTpDocumento.ListIndex + 1
        ' Series and AIDF are disabled first and enabled again only for codes 2 and 3, so any
        ' other type leaves them off.
        Me.txtNrSerie.Enabled = False
        Me.txtnrAIDF.Enabled = False

        If locTpDocumento = 2 Or locTpDocumento = 3 Then
            Me.txtNrSerie.Enabled = True
            Me.txtnrAIDF.Enabled = True
            Me.txtnrEletronica.Enabled = True
        Else
            ' For other types the electronic number is cleared as well as disabled, so no earlier
            ' value stays behind.
            Me.txtnrEletronica.Text = ""
            Me.txtnrEletronica.Enabled = False
        End If


    End Sub


    Private Sub Form_Activate() Handles Me.Activate
        ' Activate only clears the first-time flag that Form_Load sets.
        If locPrimeiraVez Then
            locPrimeiraVez = False
        End If
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As System.Int16, ByRef Shift As System.Int16) Handles Me.KeyDown
        If LocControle Then
        End If
    End Sub


    Private Sub Form_Load() Handles MyBase.Load

        SULibrary.modSULIB.supAtribuiPermissaoBotoes(Me)
        SULibrary.modSULIB.supCentralizaForm(Me)
        SULibrary.modSULIB.supTornaLabelTransparente(Me)

        ' glbContextIDFuncao is saved before subPoeHelpContexIdObjetos and restored after it, so
        ' the call cannot leave the global changed.
        Dim Help As Short
        Help = glbContextIDFuncao

        Call subPoeHelpContexIdObjetos(Me)

        glbContextIDFuncao = Help


        Tipo_Docto = 11
        locInformaData = True

        cmbIdEmpenho.AddItem("1-Orçamentário      ")
        cmbIdEmpenho.AddItem("2-Restos a Pagar    ")
        cmbIdEmpenho.AddItem("3-Subempenho        ")
        cmbIdEmpenho.AddItem("4-Subempenho Restos ")

        Me.txtNrDocumento.MaxLength = 16

        ' The selection and locidEmpenho are set together, so the stored code matches the combo
        ' before any Leave event runs.
        Me.cmbIdEmpenho.ListIndex = 0
        locidEmpenho = 1

        cmbTpDocumento.AddItem("1 - Nota Fiscal Comum ")
        ' ItemData is set on the item just added, at ListCount - 1.
        cmbTpDocumento.ItemData(cmbTpDocumento.ListCount - 1) = 1
        cmbTpDocumento.AddItem("2 - Nota Fiscal Eletrônica ")
        cmbTpDocumento.ItemData(cmbTpDocumento.ListCount - 1) = 2
        cmbTpDocumento.AddItem("3 - Nota Fiscal Eletrônica de Serviços ")
        cmbTpDocumento.ItemData(cmbTpDocumento.ListCount - 1) = 3
        cmbTpDocumento.AddItem("4 - Nota Fiscal avulsa ")
        cmbTpDocumento.ItemData(cmbTpDocumento.ListCount - 1) = 4
        cmbTpDocumento.AddItem("5 - Recibo ")
        cmbTpDocumento.ItemData(cmbTpDocumento.ListCount - 1) = 5
        cmbTpDocumento.AddItem("6 - Guia de Recolhimento ")
        cmbTpDocumento.ItemData(cmbTpDocumento.ListCount - 1) = 6
        cmbTpDocumento.AddItem("7 - Folha de Pagamento ")
        cmbTpDocumento.ItemData(cmbTpDocumento.ListCount - 1) = 7
        'Inclusão das opções de Cupom Fiscal e Extrato Bancário
        cmbTpDocumento.AddItem("8 - Cupom Fiscal")
        cmbTpDocumento.ItemData(cmbTpDocumento.ListCount - 1) = 8
        cmbTpDocumento.AddItem("9 -  Extrato Bancário (Para Tarifas Bancárias)")
        cmbTpDocumento.ItemData(cmbTpDocumento.ListCount - 1) = 9

        Me.cmbTpDocumento.ListIndex = 0
        VerificaFrameEmpenho()

        ' This Tag value is handled in Form_Paint: on the first paint the form is cleared and the
        ' Tag is emptied, so later paints skip the clearing.
        Me.Tag = "#LIMPAR#"
        locPrimeiraVez = True
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Enabled = True

            LimpaForm()
            Me.Tag = ""
            Me.KeyPreview = True
        End If
    End Sub
End Class
