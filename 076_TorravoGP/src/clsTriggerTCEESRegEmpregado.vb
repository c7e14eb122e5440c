' Adds a "TCE" tab to a host contract form and keeps one TCES_REGISTROCONTRATO row, keyed by
' registration number and contract sequence, in step with the controls on that tab. Init must run
' first, because it creates every label, combo and mask at run time, fills the code lists, and
' records which list position holds which code for the two lists whose codes differ from their
' positions. Ler copies the stored row into the controls, and Critica checks the entries against
' the employee's functional situation. Gravar turns the entries into SQL literals and inserts or
' updates the row, and Excluir deletes it. LimparForm resets the controls to their blank entries,
' and the other interface members only return fixed values.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum
Imports System.Windows.Forms

''' <summary>
''' Every control field is declared WithEvents, so the key handlers below attach to the run-time
''' controls as soon as Init assigns those fields.
''' </summary>
Friend Class clsTriggerTCEESRegEmpregado
    Implements ITriggerTCE

    Const HEIGHT_CAMPOS_CUSTOM As Short = 400
    ''' <summary>
    ''' Text masks for the temporary-contract number, year, extension period and end date, and for
    ''' the benefit CID. Gravar writes each one as a quoted string, a bare number or a # date
    ''' literal, and writes Null when it is blank.
    ''' </summary>
    Dim WithEvents mskNrContratoTempTCE As SUControls.SUMask
    Dim WithEvents mskAnoContratoTempTCE As SUControls.SUMask
    Dim WithEvents mskPrazoContratoTempTCE As SUControls.SUMask
    Dim WithEvents mskDtFinalContratoTempTCE As SUControls.SUMask
    Dim WithEvents mskCIDBeneficioTCE As SUControls.SUMask
    Dim WithEvents lblFormaIngressoTCE As VB6Label
    ''' <summary>
    ''' Entry-form list: positions 0 to 8 hold codes 0 to 8 and position 9 holds code 99. Ler relies
    ''' on this layout to turn stored codes back into positions.
    ''' </summary>
    Dim WithEvents cboFormaIngressoTCE As VB6ComboBox
    Dim WithEvents lblTipoBeneficiarioTCE As VB6Label
    Dim WithEvents cboTipoBeneficiarioTCE As VB6ComboBox
    Dim WithEvents lblTipoFundamentacaoBeneficiarioTCE As VB6Label
    Dim WithEvents cboTipoFundamentacaoBeneficiarioTCE As VB6ComboBox
    Dim WithEvents lblContagemTempoTCE As VB6Label
    Dim WithEvents cboContagemTempoTCE As VB6ComboBox
    ''' <summary>
    ''' Page of the tab that Init creates; every control of this class is added onto it as its
    ''' parent.
    ''' </summary>
    Dim WithEvents picTCE As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The host form's SSTab1. Init appends one tab to it, and Critica switches to its last tab,
    ''' Tabs - 1, to show a field that failed a check.
    ''' </summary>
    Dim WithEvents SSTabContrato As VB6SSTab
    ''' <summary>
    ''' Host form passed to Init; it is held for the life of this instance.
    ''' </summary>
    Dim WithEvents FORM_ME As VB6Form
    Dim WithEvents lblAreaAtuacao As VB6Label
    Dim WithEvents cboAreaAtuacao As VB6ComboBox
    ''' <summary>
    ''' Managing-unit code; Critica requires it only when the employee's situação funcional is 3.
    ''' </summary>
    Dim WithEvents mskCDUnidadeGestoraInstTCE As SUControls.SUMask
    Dim WithEvents lblGrauParentescoInstBen As VB6Label
    ''' <summary>
    ''' Filled from the GrauDependencia table, so its positions are looked up through
    ''' locContainerGrauParentescoIndex and not assumed to equal the codes.
    ''' </summary>
    Dim WithEvents cboGrauParentescoInstBen As VB6ComboBox
    ''' <summary>
    ''' Position-to-code table for the legal-basis combo, with one record (fields Index and
    ''' ItemData) per non-blank item. It is created on the first AddItemIndex call, so BuscarIndex
    ''' needs Init to have run.
    ''' </summary>
    Dim containerIndex As clsContainer
    ''' <summary>
    ''' Rows read from GrauDependencia during Init; the field is replaced by the container that
    ''' ObterDadosGrauParentesco returns.
    ''' </summary>
    Dim locContainerGrauParentesco As New clsContainer
    ''' <summary>
    ''' Position-to-code table for the kinship combo, built item by item in Init and searched by
    ''' BuscarIndexGrauParentesco.
    ''' </summary>
    Dim locContainerGrauParentescoIndex As New clsContainer

    ''' <summary>
    ''' Has no Implements clause and an empty body, so calling it has no effect on the form.
    ''' </summary>
    Public Sub clsTriggerTCE_IncluirNovaAba(ByVal parArrayTabs As String())

    End Sub

    ''' <summary>
    ''' Interface hook with an empty body; any parameters passed in are ignored.
    ''' </summary>
    Public Sub Evento(ByVal parParametros As clsContainer) Implements ITriggerTCE.Evento
    End Sub

    ''' <summary>
    ''' Nothing is assigned to the result, so the host always receives the Short default of 0.
    ''' </summary>
    Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE

    End Function
    ''' <summary>
    ''' Setting KeyCode to 0 discards the key. Together with the matching KeyPress handler, this
    ''' means the combo can change only by picking from its list. The same pair is repeated for each
    ''' combo below.
    ''' </summary>
    Private Sub cboFormaIngressoTCE_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboFormaIngressoTCE.KeyDown
        KeyCode = 0
    End Sub
    ''' <summary>
    ''' Clearing KeyAscii stops typed characters from reaching the text, so Text always equals a
    ''' list entry or stays empty. Critica relies on this when it tests Text for emptiness.
    ''' </summary>
    Private Sub cboFormaIngressoTCE_KeyPress(ByRef KeyAscii As Short) Handles cboFormaIngressoTCE.KeyPress
        KeyAscii = 0
    End Sub

    Private Sub cboTipoFundamentacaoBeneficiarioTCE_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoFundamentacaoBeneficiarioTCE.KeyDown
        KeyCode = 0
    End Sub
    Private Sub cboTipoFundamentacaoBeneficiarioTCE_KeyPress(ByRef KeyAscii As Short) Handles cboTipoFundamentacaoBeneficiarioTCE.KeyPress
        KeyAscii = 0
    End Sub
    Private Sub cboContagemTempoTCE_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboContagemTempoTCE.KeyDown
        KeyCode = 0
    End Sub
    Private Sub cboContagemTempoTCE_KeyPress(ByRef KeyAscii As Short) Handles cboContagemTempoTCE.KeyPress
        KeyAscii = 0
    End Sub
    Private Sub cboTipoBeneficiarioTCE_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoBeneficiarioTCE.KeyDown
        KeyCode = 0
    End Sub
    Private Sub cboTipoBeneficiarioTCE_KeyPress(ByRef KeyAscii As Short) Handles cboTipoBeneficiarioTCE.KeyPress
        KeyAscii = 0
    End Sub
    Private Sub cboAreaAtuacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboAreaAtuacao.KeyDown
        KeyCode = 0
    End Sub
    Private Sub cboAreaAtuacao_KeyPress(ByRef KeyAscii As Short) Handles cboAreaAtuacao.KeyPress
        KeyAscii = 0
    End Sub
    ''' <summary>
    ''' The kinship combo gets the same treatment, so its value always comes from a GrauDependencia
    ''' row or the blank item.
    ''' </summary>
    Private Sub cboGrauParentescoInstBen_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboGrauParentescoInstBen.KeyDown
        KeyCode = 0
    End Sub
    Private Sub cboGrauParentescoInstBen_KeyPress(ByRef KeyAscii As Short) Handles cboGrauParentescoInstBen.KeyPress
        KeyAscii = 0
    End Sub

    ''' <summary>
    ''' Appends one Index/ItemData pair to containerIndex and creates the container on first use.
    ''' Init calls it once for each non-blank legal-basis item, e.g. (33, 500301), so the pairs are
    ''' stored in list order.
    ''' </summary>
    Private Sub AddItemIndex(Index As Short, ItemData As Integer)
        If containerIndex Is Nothing Then containerIndex = New clsContainer
        containerIndex.Insert()
        containerIndex.Fields("Index").AsInteger = Index
        containerIndex.Fields("ItemData").AsInteger = ItemData
    End Sub
    ''' <summary>
    ''' Searches linearly from the first record for the pair whose ItemData equals the given code
    ''' and returns that pair's Index, or -1 when the code is absent. Example: code 500301 is found
    ''' as the 33rd record and returns 33. An unknown code reaches EOF and yields -1; Ler assigns
    ''' that to ListIndex, which leaves the combo with no selection.
    ''' </summary>
    Private Function BuscarIndex(ItemData As Integer) As Short
        ' Default result, kept when the loop ends without a match.
        BuscarIndex = -1
        ' Rewinds first, because a previous search leaves the cursor on the record where it
        ' stopped.
        containerIndex.MoveFirst()
        Do Until containerIndex.EOF
            If ItemData = containerIndex.Fields("ItemData").AsInteger Then
                BuscarIndex = containerIndex.Fields("Index").AsInteger
                Exit Function
            End If
            containerIndex.MoveNext()
        Loop
    End Function

    ''' <summary>
    ''' Same as AddItemIndex, but for the kinship combo; Init passes the running position and each
    ''' row's CdGrauDependencia.
    ''' </summary>
    Private Sub AddItemIndexGrauParentesco(Index As Short, ItemData As Integer)
        ' locContainerGrauParentescoIndex is created at its declaration, so this check only
        ' matters if the field has been set to Nothing since then.
        If locContainerGrauParentescoIndex Is Nothing Then locContainerGrauParentescoIndex = New clsContainer
        locContainerGrauParentescoIndex.Insert()
        locContainerGrauParentescoIndex.Fields("Index").AsInteger = Index
        locContainerGrauParentescoIndex.Fields("ItemData").AsInteger = ItemData
    End Sub
    ''' <summary>
    ''' Maps a stored CdGrauDependencia back to its combo position, or to -1 when the code is
    ''' absent. Example: if GrauDependencia returned codes 1, 2 and 5 in that order, they sit at
    ''' positions 1, 2 and 3, so code 5 returns 3.
    ''' </summary>
    Private Function BuscarIndexGrauParentesco(ItemData As Integer) As Short
        BuscarIndexGrauParentesco = -1
        locContainerGrauParentescoIndex.MoveFirst()
        Do Until locContainerGrauParentescoIndex.EOF
            If ItemData = locContainerGrauParentescoIndex.Fields("ItemData").AsInteger Then
                BuscarIndexGrauParentesco = locContainerGrauParentescoIndex.Fields("Index").AsInteger
                Exit Function
            End If
            locContainerGrauParentescoIndex.MoveNext()
        Loop
    End Function

    ''' <summary>
    ''' Builds the TCE tab and must run before any member that touches the controls, because those
    ''' fields stay Nothing until this point. The steps are: append and select a new tab, add each
    ''' control onto its page at fixed Top/Left/Width values, and fill every code list with a blank
    ''' item at position 0. It then switches back to the first tab. Each call appends one more tab
    ''' to SSTab1.
    ''' </summary>
    Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        ' Position counter for the kinship items; it stays 0 for the blank entry.
        Dim IndexGrauParentesco As Integer
        FORM_ME = parForm
        ' Looks the tab control up by name, so the host form must contain a control called SSTab1.
        SSTabContrato = parForm.Controls6("SSTab1")
        With SSTabContrato

            ' Tabs counts the existing tabs and tab indices start at 0, so the old count is the
            ' index the new tab gets. Example: a form with 3 tabs (0-2) gives locIndex 3; Tabs
            ' then becomes 4, and tab 3 is captioned TCE.
            Dim locIndex As Short = .Tabs
            ' Makes the row one tab wider so the new tab shares the row with the existing ones.
            .TabsPerRow = .Tabs + 1
            .Tabs = .Tabs + 1
            .TabCaption(locIndex) = "TCE"
            ' Selecting the new tab makes SelectedTab, read just below, return the new tab's page.
            .Tab = locIndex
        End With
        picTCE = SSTabContrato.SelectedTab

        ' Each control is created at run time from a type name and a control name, with picTCE as
        ' its parent. The With block that follows then positions and captions it.
        lblFormaIngressoTCE = parForm.Controls6.Add("VB.Label", "lblFormaIngressoTCE", picTCE)
        With lblFormaIngressoTCE
            .Visible = True
            .Caption = "Forma de Ingresso:"
            .Top = 500.0!
            .Left = 2100.0!
            .Width = 1350.0!
            .Height = 195.0!
            .AutoSize = True
            ' TabIndex values run from 230 upward in top-to-bottom order. Several masks assign
            ' TabIndex twice, and the later value is the one that stays.
            .TabIndex = 230
        End With

        ' Entry-form combo. Positions 0 to 8 line up with the stored codes, and the last item
        ' holds 99 at position 9. Ler depends on this layout, so adding or reordering items also
        ' means changing Ler.
        cboFormaIngressoTCE = parForm.Controls6.Add("VB.Combobox", "cboFormaIngressoTCE", picTCE)
        With cboFormaIngressoTCE
            .Appearance = 0
            .Visible = True
            .Top = 480.0!
            .Left = 3600.0!
            .Width = 4800.0!
            .TabIndex = 231
            .Enabled = True

            'Caption	Selected	_ItemData
            '1	-	Livre nomeação (Comissionado, cessão, etc.)	1
            '2	-	Concurso Público	2
            '3	-	Processo Seletivo de Títulos (Contratação Temporária, etc.)	3
            '4	-	Processo Seletivo de Prova e Títulos (Contratação Temporária, etc.)	4
            '5	-	Estabilizado / ADCT art. 19	5
            '6	-	Eleição	6
            '7	-	Requisição	7
            '8	-		8
            '99	-	Outro	99
            .AddItem("")
            ' NewIndex is the position of the item just added. The item's code goes into ItemData,
            ' and Gravar writes that code, not the text.
            .ItemData(.NewIndex) = 0
            .AddItem("1-Livre nomeação (comissionado, cessão,etc)")
            .ItemData(.NewIndex) = 1
            .AddItem("2-Concurso público")
            .ItemData(.NewIndex) = 2
            .AddItem("3-Processo seletivo de títulos (contrataçãotemporária, etc)")
            .ItemData(.NewIndex) = 3
            .AddItem("4-Processo seletivo de provas ou de provase títulos (contratação temporária, etc)")
            .ItemData(.NewIndex) = 4
            .AddItem("5-Estabilizado / ADCT art. 19")
            .ItemData(.NewIndex) = 5
            .AddItem("6-Eleição")
            .ItemData(.NewIndex) = 6
            .AddItem("7-Requisição")
            .ItemData(.NewIndex) = 7
            .AddItem("8-Processo seletivo público (Lei11.350/2006, EC 51/2006)")
            .ItemData(.NewIndex) = 8
            ' Code 99 lands at position 9, which is the one case Ler maps by hand.
            .AddItem("99 - Outra")
            .ItemData(.NewIndex) = 99

        End With

        ' Temporary-contract number, free text of up to 15 characters. Gravar quotes it, and
        ' Critica requires it for entry forms 3 and 4 when situação funcional is 1.
        mskNrContratoTempTCE = parForm.Controls6.Add("suMask.ocxMask", "mskNrContratoTempTCE", picTCE)
        With mskNrContratoTempTCE
            .Height = 315
            .Left = 3600
            .TabIndex = 138
            .Top = 835
            .Width = 1500
            .DataType = SUMaskDataType.SUString
            .MultiLine = False
            .HelpButton = False
            .Caption = "Nr.do Contrato Temporário:"
            .ConsiderNullAsZero = False
            .MaxLength = 15
            .Required = False
            .Scrollbars = SUMaskScrollbars.SUNone
            .Text = ""
            .DisableCaptionDescription = True
            .Enabled = True
            .Visible = True
            .Alignment = SUMaskAlignment.MtTextLeft
            .Appearance = SUMaskAppearance.sb3D
            .TabIndex = 232
        End With

        ' Contract year, numeric with the #### mask and MaxLength 4. Once it is filled, Critica
        ' rejects anything shorter than 4 characters, and Gravar writes the text unquoted as a
        ' number.
        mskAnoContratoTempTCE = parForm.Controls6.Add("suMask.ocxMask", "mskAnoContratoTempTCE", picTCE)
        With mskAnoContratoTempTCE
            .Height = 315
            .Left = 3600
            .TabIndex = 138
            .Top = 1195
            .Width = 500
            .DataType = SUMaskDataType.SUNumeric
            .MultiLine = False
            .HelpButton = False
            .Caption = "Ano do Contrato Temporário:"
            .ConsiderNullAsZero = False
            .MaxLength = 4
            .Required = False
            .Scrollbars = SUMaskScrollbars.SUNone
            .Text = ""
            .DisableCaptionDescription = True
            .Enabled = True
            .Visible = True
            .Alignment = SUMaskAlignment.MtTextLeft
            .Appearance = SUMaskAppearance.sb3D
            .Mask = "####"
            .TabIndex = 233
        End With


        ' Extension period under the #### mask. Gravar writes its text as a bare number, and Ler
        ' fills it only when the stored value isn't 0.
        mskPrazoContratoTempTCE = parForm.Controls6.Add("suMask.ocxMask", "mskPrazoContratoTempTCE", picTCE)
        With mskPrazoContratoTempTCE
            .Height = 315
            .Left = 3600
            .TabIndex = 138
            .Top = 1555
            .Width = 350
            .DataType = SUMaskDataType.SUNumeric
            .MultiLine = False
            .HelpButton = False
            .Caption = "Prazo de Prorrogação do Contrato Temporário:"
            .ConsiderNullAsZero = False
            .MaxLength = 90
            .Required = False
            .Scrollbars = SUMaskScrollbars.SUNone
            .Text = ""
            .DisableCaptionDescription = True
            .Enabled = True
            .Visible = True
            .Alignment = SUMaskAlignment.MtTextLeft
            .Appearance = SUMaskAppearance.sb3D
            .Mask = "####"
            .TabIndex = 234
        End With

        ' Date field. The mask is assigned twice, and the final DD/MM/YYYY is the one in force.
        ' Gravar reformats this text month-first inside # delimiters.
        mskDtFinalContratoTempTCE = parForm.Controls6.Add("suMask.ocxMask", "mskDtFinalContratoTempTCE", picTCE)
        With mskDtFinalContratoTempTCE
            .Caption = "Data Final do Primeiro Período Contratado:"
            .Left = 425.0!
            .Top = 1915.0!
            .Width = 4180.0!
            .Height = 285.0!
            .Alignment = SUMaskAlignment.MtTextLeft
            .DataType = SUMaskDataType.SUDate
            .Mask = ""
            .Visible = True
            .Enabled = True
            .MaxLength = 20
            .Mask = "DD/MM/YYYY"
            .TabIndex = 235
        End With

        lblTipoBeneficiarioTCE = parForm.Controls6.Add("VB.Label", "lblTipoBeneficiarioTCE", picTCE)
        With lblTipoBeneficiarioTCE
            .Visible = True
            .Caption = "Tipo do Beneficio:"
            .Top = 2310.0!
            .Left = 2200.0!
            .Width = 1230.0!
            .Height = 195.0!
            .AutoSize = True
            .TabIndex = 236
        End With

        ' Benefit-type combo whose positions equal its codes (0 blank, 1, 2), so Ler assigns the
        ' stored code straight to ListIndex.
        cboTipoBeneficiarioTCE = parForm.Controls6.Add("VB.Combobox", "cboTipoBeneficiarioTCE", picTCE)
        With cboTipoBeneficiarioTCE
            .Visible = True
            .Top = 2250.0!
            .Left = 3600.0!
            .Width = 2115.0!
            .TabIndex = 237

            'Listar	Selected	_ItemData
            '1-Temporário	-	1
            '2-Vitalício	-	2
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("1-Temporário")
            .ItemData(.NewIndex) = 1
            .AddItem("2-Vitalício")
            .ItemData(.NewIndex) = 2
        End With

        lblTipoFundamentacaoBeneficiarioTCE = parForm.Controls6.Add("VB.Label", "lblTipoFundamentacaoBeneficiarioTCE", picTCE)
        With lblTipoFundamentacaoBeneficiarioTCE
            .Visible = True
            .Caption = "Tipo de Fundamentação Legal do Beneficio:"
            .Top = 2660.0!
            .Left = 360.0!
            .Width = 2700.0!
            .Height = 195.0!
            .AutoSize = True
            .TabIndex = 238
        End With

        ' Legal-basis combo. Its six-digit codes can't double as positions, so each item's
        ' ItemData is set at an explicit position and the pair is recorded with AddItemIndex.
        ' Those explicit positions must match the order of the AddItem calls, so inserting an item
        ' in the middle means renumbering every later line.
        cboTipoFundamentacaoBeneficiarioTCE = parForm.Controls6.Add("VB.Combobox", "cboTipoFundamentacaoBeneficiarioTCE", picTCE)
        With cboTipoFundamentacaoBeneficiarioTCE
            .Visible = True
            .Top = 2610.0!
            .Left = 3600.0!
            .Width = 11100.0!
            .TabIndex = 238

            'Listar	Selected	_ItemData
            '500101-Aposentadoria Voluntária por Idade e Tempo de Contribuição - Proventos integrais: Art. 40, § 1º, inciso III, alínea 'a', da CF/1988, redação EC 20/1998	-	500101
            '500102-Aposentadoria por Idade - Proventos proporcionais: Art. 40, inciso III, alínea 'd', da CF/1988, redação original - anterior à EC 20/1998	-	500102
            '500103-Aposentadoria Compulsória - Proventos proporcionais: Art. 40, inciso II, da CF/1988, redação original - anterior à EC 20/1998	-	500103
            '500104-Aposentadoria por Tempo de Serviço Integral: Art. 40, inciso III, alínea 'a', da CF/1988, redação original - anterior à EC 20/1998	-	500104
            '500105-Aposentadoria por Tempo de Serviço Proporcional: Art. 40, inciso II, alínea 'c', da CF/1988, redação original - anterior à EC 20/1998	-	500105
            '500106-Aposentadoria Compulsória Proporcional calculada sobre a última remuneração: Art. 40, § 1º, inciso II, da CF/1988, redação EC 20/1998	-	500106
            '500107-Aposentadoria Compulsória Proporcional calculada pela média: Art. 40, § 1º, inciso II, da CF/1988, redação EC 41/2003	-	500107
            '500108-Aposentadoria Compulsória Proporcional calculada pela média: Art. 40, § 1º, inciso II, da CF/1988, redação EC 41/2003 c/c EC 88/2015	-	500108
            '500109-Aposentadoria Compulsória Proporcional calculada pela média: Art. 40, § 1º, inciso II, da CF/1988, redação EC 41/2003 c/c LC 152/2015	-	500109
            '500110-Aposentadoria - Magistrado, Membro do MP e TC - Proventos integrais correspondentes à última remuneração: Regra de transição do Art. 8º da EC 20/1998	-	500110
            '500111-Aposentadoria - Geral - Proventos integrais correspondentes à última remuneração: Regra de transição do Art. 8º da EC 20/1998	-	500111
            '500112-Aposentadoria Especial de Professor - Proventos integrais correspondentes à última remuneração: Regra de transição do Art. 8º da EC 20/1998	-	500112
            '500113-Aposentadoria - Geral - Proventos proporcionais calculados sobre a última remuneração: Regra de transição do Art. 8º da EC 20/1998	-	500113
            '500114-Aposentadoria com proventos integrais correspondentes à remuneração do cargo efetivo: Regra de transição do Art. 3º da EC 47/2005	-	500114
            '500115-Aposentadoria Especial de Professor - Proventos pela média, com redutor (implementação a partir de 01/01/2006): Regra de transição do Art. 2º da EC 41/2003	-	500115
            '500116-Aposentadoria Especial de Professor - Proventos pela média, com redutor (implementação até 31/12/2005): Regra de transição do Art. 2º da EC 41/2003	-	500116
            '500117-Aposentadoria Magistrado, Membro do MP e TC (homem) - Proventos pela média, com redutor implementação a partir de 01/01/2006): Regra de transição do Art. 2º da EC 41/2003	-	500117
            '500118-Aposentadoria Magistrado, Membro do MP e TC - Proventos pela média, com redutor ( implementação até 31/12/2005): Regra de transição do Art. 2º da EC 41/2003	-	500118
            '500119-Aposentadoria Voluntária - Geral - Proventos pela média, com redutor (implementação a partir de 01/01/2006): Regra de transição do Art. 2º da EC 41/2003	-	500119
            '500120-Aposentadoria Voluntária - Geral - Proventos pela média, com redutor (implementação até 31/12/2005): Regra de transição do Art. 2º da EC 41/2003	-	500120
            '500121-Aposentadoria Voluntária - Geral - Proventos integrais correspondentes à última remuneração do cargo: Regra de transição do Art. 6º da EC 41/2003	-	500121
            '500122-Aposentadoria Voluntária do Professor de educação infantil, ensino fundamental e médio - Proventos integrais correspondentes à última remuneração do cargo: Regra de transição do Art. º da EC 41/2003	-	500122
            '500123-Aposentadoria Voluntária por Idade - Proventos Proporcionais calculados sobre a última remuneração do cargo: Art. 40, § 1º, inciso III, alínea 'b', da CF/1988, redação EC 20/1998	-	500123
            '500124-Aposentadoria Voluntária por Idade - Proventos pela média proporcionais: Art. 40, § 1º, inciso III, alínea 'b', da CF/1988, redação EC 41/2003	-	500124
            '500125-Aposentadoria Voluntária por Idade e por Tempo de Contribuição - Proventos pela média: Art. 40, § 1º, inciso III, alínea 'a', da CF/1988, redação EC 41/2003	-	500125
            '500126-Aposentadoria Voluntária por Tempo de Contribuição - Especial do Professor de qualquer nível de ensino - Proventos integrais: Art. 40, III, alínea 'b', da CF/1988, redação original - anterior à EC 20/1998	-	500126
            '500127-Aposentadoria Voluntária por Idade e Tempo de Contribuição - Especial do Professor de educação infantil, ensino fundamental e médio: Art. 40, § 1º, inciso III, alínea 'a', c/c § 5º da CF/1988, redação EC 20/1998	-	500127
            '500128-Aposentadoria Voluntária por Idade e Tempo de Contribuição - Especial de Professor - Proventos pela média: Art. 40, § 1º, inciso III, alínea 'a', c/c § 5º da CF/1988, redação EC 41/2003	-	500128
            '500201-Aposentadoria Especial - Risco	-	500201
            '500202-Aposentadoria Especial - Exposição a Agentes Nocivos	-	500202
            '500203-Aposentadoria da Pessoa com Deficiência: Art. 2º da LC 142/2013	-	500203
            '500204-Aposentadoria Especial do Policial Civil conforme LC 51/1985, com a redação dada pela LC 144/2014	-	500204
            '500301-Aposentadoria por Invalidez (proporcionais ou integrais, calculadas com base na última remuneração do cargo): Art. 40, inciso I, da CF/1988, redação original - anterior à EC 20/1998	-	500301
            '500302-Aposentadoria por Invalidez (proporcionais ou integrais, calculadas com base na última remuneração do cargo): Art. 40, § 1º, inciso I, da CF/1988, redação EC 20/1998	-	500302
            '500303-Aposentadoria por Invalidez (proporcionais ou integrais, calculadas pela média): Art. 40, § inciso I, da CF/1988, redação EC 41/2003	-	500303
            '500304-Aposentadoria por Invalidez (proporcionais ou integrais calculadas com base na última remuneração do cargo): Art. 40, § 1º, inciso I, da CF/1988 c/c Art. 6º-A da EC 70/2012	-	500304
            '500401-Reforma por Invalidez	-	500401
            '500402-Reforma	-	500402
            '500501-Reserva Remunerada Compulsória	-	500501
            '500502-Reserva Remunerada Integral.AddItem 	-	500502
            '500503-Reserva Remunerada Proporcional	-	500503
            '500601-Pensão por morte: Art. 40, § 7º, da CF/1988	-	500601
            '500602-Pensão por morte com paridade, decorrente do Art. 6º-A da EC 41/2003	-	500602
            '500603-Pensão por morte com paridade, decorrente do Art. 3º da EC 47/2005	-	500603
            '500604-Pensão por morte militar	-	500604
            '500605-Pensão por morte de parlamentar - Lei específica	-	500605
            '500606-Pensão por morte de parlamentar - planos anteriores à EC 20/98	-	500606
            '500701-Auxílio Doença - conforme Lei do Ente Federativo	-	500701
            '500702-Auxílio Reclusão - Art. 13 da EC 20/1998 c/c Lei do Ente Federativo	-	500702
            '500703-Salário Maternidade - Art. 7º, inciso XVIII, c/c Art. 39, § 3º, da CF/1988	-	500703
            '500704-Auxílio acidente - Benefício de natureza indenizatória pago em decorrência de acidente que reduza permanentemente a capacidade para o trabalho	-	500704
            '500801-Complementação de aposentadoria do RGPS	-	500801
            '500802-Complementação de pensão por morte do RGPS	-	500802
            '500901-Aposentadoria sem paridade concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento	-	500901
            '500902-Aposentadoria com paridade concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento	-	500902
            '500903-Aposentadoria por invalidez com paridade concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento	-	500903
            '500904-Aposentadoria por invalidez sem paridade concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento	-	500904
            '500905-Transferência para reserva concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento	-	500905
            '500906-Reforma concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento	-	500906
            '500907-Pensão por morte com paridade concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento	-	500907
            '500908-Pensão por morte sem paridade concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento	-	500908
            '500909-Outros benefícios previdenciários concedidos antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento	-	500909
            '500910-Aposentadoria de parlamentar - plano próprio	-	500910
            '500911-Aposentadoria de servidor vinculado ao Poder Legislativo - plano próprio	-	500911
            '500912-Pensão por morte - plano próprio	-	500912
            '501001-União - Benefício Especial do Art. 3º da Lei 12.618/2012 - Adesão à Previdência Complementar	-	501001
            '501002-Outros benefícios especiais com vínculo previdenciário	-	501002
            '501101-Pensão especial sem vínculo previdenciário	-	501101
            '501103-Outros benefícios sem vínculo previdenciário - inativo	-	501103
            '501104-Outros benefícios sem vínculo previdenciário - pensionista	-	501104
            '501201-Aposentadoria voluntária com proventos proporcionais ao tempo de mandato - Leis próprias	-	501201
            '501202-Aposentadoria voluntária com proventos integrais ao tempo de mandato - Leis próprias	-	501202
            '501203-Aposentadoria por invalidez permanente - proventos integrais - Leis próprias	-	501203
            '501204-Aposentadoria por invalidez permanente - proventos proporcionais ao tempo de mandato - Leis próprias	-	501204

            .AddItem("")
            ' Position 0 is the blank entry with code 0 and gets no AddItemIndex record. Ler skips
            ' stored zeros, so 0 is never looked up.
            .ItemData(0) = 0
            .AddItem("500101-Aposentadoria Voluntária por Idade e Tempo de Contribuição - Proventos integrais: Art. 40, § 1º, inciso III, alínea 'a', da CF/1988, redação EC 20/1998")
            .ItemData(1) = 500101
            ' Records position 1 for code 500101; BuscarIndex later turns 500101 back into 1.
            AddItemIndex(1, 500101)
            .AddItem("500102-Aposentadoria por Idade - Proventos proporcionais: Art. 40, inciso III, alínea 'd', da CF/1988, redação original - anterior à EC 20/1998")
            .ItemData(2) = 500102
            AddItemIndex(2, 500102)
            .AddItem("500103-Aposentadoria Compulsória - Proventos proporcionais: Art. 40, inciso II, da CF/1988, redação original - anterior à EC 20/1998")
            .ItemData(3) = 500103
            AddItemIndex(3, 500103)
            .AddItem("500104-Aposentadoria por Tempo de Serviço Integral: Art. 40, inciso III, alínea 'a', da CF/1988, redação original - anterior à EC 20/1998")
            .ItemData(4) = 500104
            AddItemIndex(4, 500104)
            .AddItem("500105-Aposentadoria por Tempo de Serviço Proporcional: Art. 40, inciso II, alínea 'c', da CF/1988, redação original - anterior à EC 20/1998")
            .ItemData(5) = 500105
            AddItemIndex(5, 500105)
            .AddItem("500106-Aposentadoria Compulsória Proporcional calculada sobre a última remuneração: Art. 40, § 1º, inciso II, da CF/1988, redação EC 20/1998")
            .ItemData(6) = 500106
            AddItemIndex(6, 500106)
            .AddItem("500107-Aposentadoria Compulsória Proporcional calculada pela média: Art. 40, § 1º, inciso II, da CF/1988, redação EC 41/2003")
            .ItemData(7) = 500107
            AddItemIndex(7, 500107)
            .AddItem("500108-Aposentadoria Compulsória Proporcional calculada pela média: Art. 40, § 1º, inciso II, da CF/1988, redação EC 41/2003 c/c EC 88/2015")
            .ItemData(8) = 500108
            AddItemIndex(8, 500108)
            .AddItem("500109-Aposentadoria Compulsória Proporcional calculada pela média: Art. 40, § 1º, inciso II, da CF/1988, redação EC 41/2003 c/c LC 152/2015")
            .ItemData(9) = 500109
            AddItemIndex(9, 500109)
            .AddItem("500110-Aposentadoria - Magistrado, Membro do MP e TC - Proventos integrais correspondentes à última remuneração: Regra de transição do Art. 8º da EC 20/1998")
            .ItemData(10) = 500110
            AddItemIndex(10, 500110)
            .AddItem("500111-Aposentadoria - Geral - Proventos integrais correspondentes à última remuneração: Regra de transição do Art. 8º da EC 20/1998")
            .ItemData(11) = 500111
            AddItemIndex(11, 500111)
            .AddItem("500112-Aposentadoria Especial de Professor - Proventos integrais correspondentes à última remuneração: Regra de transição do Art. 8º da EC 20/1998")
            .ItemData(12) = 500112
            AddItemIndex(12, 500112)
            .AddItem("500113-Aposentadoria - Geral - Proventos proporcionais calculados sobre a última remuneração: Regra de transição do Art. 8º da EC 20/1998")
            .ItemData(13) = 500113
            AddItemIndex(13, 500113)
            .AddItem("500114-Aposentadoria com proventos integrais correspondentes à remuneração do cargo efetivo: Regra de transição do Art. 3º da EC 47/2005")
            .ItemData(14) = 500114
            AddItemIndex(14, 500114)
            .AddItem("500115-Aposentadoria Especial de Professor - Proventos pela média, com redutor (implementação a partir de 01/01/2006): Regra de transição do Art. 2º da EC 41/2003")
            .ItemData(15) = 500115
            AddItemIndex(15, 500115)
            .AddItem("500116-Aposentadoria Especial de Professor - Proventos pela média, com redutor (implementação até 31/12/2005): Regra de transição do Art. 2º da EC 41/2003")
            .ItemData(16) = 500116
            AddItemIndex(16, 500116)
            .AddItem("500117-Aposentadoria Magistrado, Membro do MP e TC (homem) - Proventos pela média, com redutor implementação a partir de 01/01/2006): Regra de transição do Art. 2º da EC 41/2003")
            .ItemData(17) = 500117
            AddItemIndex(17, 500117)
            .AddItem("500118-Aposentadoria Magistrado, Membro do MP e TC - Proventos pela média, com redutor ( implementação até 31/12/2005): Regra de transição do Art. 2º da EC 41/2003")
            .ItemData(18) = 500118
            AddItemIndex(18, 500118)
            .AddItem("500119-Aposentadoria Voluntária - Geral - Proventos pela média, com redutor (implementação a partir de 01/01/2006): Regra de transição do Art. 2º da EC 41/2003")
            .ItemData(19) = 500119
            AddItemIndex(19, 500119)
            .AddItem("500120-Aposentadoria Voluntária - Geral - Proventos pela média, com redutor (implementação até 31/12/2005): Regra de transição do Art. 2º da EC 41/2003")
            .ItemData(20) = 500120
            AddItemIndex(20, 500120)
            .AddItem("500121-Aposentadoria Voluntária - Geral - Proventos integrais correspondentes à última remuneração do cargo: Regra de transição do Art. 6º da EC 41/2003")
            .ItemData(21) = 500121
            AddItemIndex(21, 500121)
            .AddItem("500122-Aposentadoria Voluntária do Professor de educação infantil, ensino fundamental e médio - Proventos integrais correspondentes à última remuneração do cargo: Regra de transição do Art. º da EC 41/2003")
            .ItemData(22) = 500122
            AddItemIndex(22, 500122)
            .AddItem("500123-Aposentadoria Voluntária por Idade - Proventos Proporcionais calculados sobre a última remuneração do cargo: Art. 40, § 1º, inciso III, alínea 'b', da CF/1988, redação EC 20/1998")
            .ItemData(23) = 500123
            AddItemIndex(23, 500123)
            .AddItem("500124-Aposentadoria Voluntária por Idade - Proventos pela média proporcionais: Art. 40, § 1º, inciso III, alínea 'b', da CF/1988, redação EC 41/2003")
            .ItemData(24) = 500124
            AddItemIndex(24, 500124)
            .AddItem("500125-Aposentadoria Voluntária por Idade e por Tempo de Contribuição - Proventos pela média: Art. 40, § 1º, inciso III, alínea 'a', da CF/1988, redação EC 41/2003")
            .ItemData(25) = 500125
            AddItemIndex(25, 500125)
            .AddItem("500126-Aposentadoria Voluntária por Tempo de Contribuição - Especial do Professor de qualquer nível de ensino - Proventos integrais: Art. 40, III, alínea 'b', da CF/1988, redação original - anterior à EC 20/1998")
            .ItemData(26) = 500126
            AddItemIndex(26, 500126)
            .AddItem("500127-Aposentadoria Voluntária por Idade e Tempo de Contribuição - Especial do Professor de educação infantil, ensino fundamental e médio: Art. 40, § 1º, inciso III, alínea 'a', c/c § 5º da CF/1988, redação EC 20/1998")
            .ItemData(27) = 500127
            AddItemIndex(27, 500127)
            .AddItem("500128-Aposentadoria Voluntária por Idade e Tempo de Contribuição - Especial de Professor - Proventos pela média: Art. 40, § 1º, inciso III, alínea 'a', c/c § 5º da CF/1988, redação EC 41/2003")
            .ItemData(28) = 500128
            AddItemIndex(28, 500128)
            .AddItem("500201-Aposentadoria Especial - Risco")
            .ItemData(29) = 500201
            AddItemIndex(29, 500201)
            .AddItem("500202-Aposentadoria Especial - Exposição a Agentes Nocivos")
            .ItemData(30) = 500202
            AddItemIndex(30, 500202)
            .AddItem("500203-Aposentadoria da Pessoa com Deficiência: Art. 2º da LC 142/2013")
            .ItemData(31) = 500203
            AddItemIndex(31, 500203)
            .AddItem("500204-Aposentadoria Especial do Policial Civil conforme LC 51/1985, com a redação dada pela LC 144/2014")
            .ItemData(32) = 500204
            AddItemIndex(32, 500204)
            ' The 5003xx invalidity codes that start here, plus 500401, 500903, 500904, 501203 and
            ' 501204 further down, are the codes for which Critica can demand a CID.
            .AddItem("500301-Aposentadoria por Invalidez (proporcionais ou integrais, calculadas com base na última remuneração do cargo): Art. 40, inciso I, da CF/1988, redação original - anterior à EC 20/1998")
            .ItemData(33) = 500301
            AddItemIndex(33, 500301)
            .AddItem("500302-Aposentadoria por Invalidez (proporcionais ou integrais, calculadas com base na última remuneração do cargo): Art. 40, § 1º, inciso I, da CF/1988, redação EC 20/1998")
            .ItemData(34) = 500302
            AddItemIndex(34, 500302)
            .AddItem("500303-Aposentadoria por Invalidez (proporcionais ou integrais, calculadas pela média): Art. 40, § inciso I, da CF/1988, redação EC 41/2003")
            .ItemData(35) = 500303
            AddItemIndex(35, 500303)
            .AddItem("500304-Aposentadoria por Invalidez (proporcionais ou integrais calculadas com base na última remuneração do cargo): Art. 40, § 1º, inciso I, da CF/1988 c/c Art. 6º-A da EC 70/2012")
            .ItemData(36) = 500304
            AddItemIndex(36, 500304)
            .AddItem("500401-Reforma por Invalidez")
            .ItemData(37) = 500401
            AddItemIndex(37, 500401)
            .AddItem("500402-Reforma")
            .ItemData(38) = 500402
            AddItemIndex(38, 500402)
            .AddItem("500501-Reserva Remunerada Compulsória")
            .ItemData(39) = 500501
            AddItemIndex(39, 500501)
            .AddItem("500502-Reserva Remunerada Integral.AddItem ")
            .ItemData(40) = 500502
            AddItemIndex(40, 500502)
            .AddItem("500503-Reserva Remunerada Proporcional")
            .ItemData(41) = 500503
            AddItemIndex(41, 500503)
            .AddItem("500601-Pensão por morte: Art. 40, § 7º, da CF/1988")
            .ItemData(42) = 500601
            AddItemIndex(42, 500601)
            .AddItem("500602-Pensão por morte com paridade, decorrente do Art. 6º-A da EC 41/2003")
            .ItemData(43) = 500602
            AddItemIndex(43, 500602)
            .AddItem("500603-Pensão por morte com paridade, decorrente do Art. 3º da EC 47/2005")
            .ItemData(44) = 500603
            AddItemIndex(44, 500603)
            .AddItem("500604-Pensão por morte militar")
            .ItemData(45) = 500604
            AddItemIndex(45, 500604)
            .AddItem("500605-Pensão por morte de parlamentar - Lei específica")
            .ItemData(46) = 500605
            AddItemIndex(46, 500605)
            .AddItem("500606-Pensão por morte de parlamentar - planos anteriores à EC 20/98")
            .ItemData(47) = 500606
            AddItemIndex(47, 500606)
            .AddItem("500701-Auxílio Doença - conforme Lei do Ente Federativo")
            .ItemData(48) = 500701
            AddItemIndex(48, 500701)
            .AddItem("500702-Auxílio Reclusão - Art. 13 da EC 20/1998 c/c Lei do Ente Federativo")
            .ItemData(49) = 500702
            AddItemIndex(49, 500702)
            .AddItem("500703-Salário Maternidade - Art. 7º, inciso XVIII, c/c Art. 39, § 3º, da CF/1988")
            .ItemData(50) = 500703
            AddItemIndex(50, 500703)
            .AddItem("500704-Auxílio acidente - Benefício de natureza indenizatória pago em decorrência de acidente que reduza permanentemente a capacidade para o trabalho")
            .ItemData(51) = 500704
            AddItemIndex(51, 500704)
            .AddItem("500801-Complementação de aposentadoria do RGPS")
            .ItemData(52) = 500801
            AddItemIndex(52, 500801)
            .AddItem("500802-Complementação de pensão por morte do RGPS")
            .ItemData(53) = 500802
            AddItemIndex(53, 500802)
            .AddItem("500901-Aposentadoria sem paridade concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento")
            .ItemData(54) = 500901
            AddItemIndex(54, 500901)
            .AddItem("500902-Aposentadoria com paridade concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento")
            .ItemData(55) = 500902
            AddItemIndex(55, 500902)
            .AddItem("500903-Aposentadoria por invalidez com paridade concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento")
            .ItemData(56) = 500903
            AddItemIndex(56, 500903)
            .AddItem("500904-Aposentadoria por invalidez sem paridade concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento")
            .ItemData(57) = 500904
            AddItemIndex(57, 500904)
            .AddItem("500905-Transferência para reserva concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento")
            .ItemData(58) = 500905
            AddItemIndex(58, 500905)
            .AddItem("500906-Reforma concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento")
            .ItemData(59) = 500906
            AddItemIndex(59, 500906)
            .AddItem("500907-Pensão por morte com paridade concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento")
            .ItemData(60) = 500907
            AddItemIndex(60, 500907)
            .AddItem("500908-Pensão por morte sem paridade concedida antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento")
            .ItemData(61) = 500908
            AddItemIndex(61, 500908)
            .AddItem("500909-Outros benefícios previdenciários concedidos antes da obrigatoriedade de envio da remessa de informações no sistema Cidades – Folha de Pagamento")
            .ItemData(62) = 500909
            AddItemIndex(62, 500909)
            .AddItem("500910-Aposentadoria de parlamentar - plano próprio")
            .ItemData(63) = 500910
            AddItemIndex(63, 500910)
            .AddItem("500911-Aposentadoria de servidor vinculado ao Poder Legislativo - plano próprio")
            .ItemData(64) = 500911
            AddItemIndex(64, 500911)
            .AddItem("500912-Pensão por morte - plano próprio")
            .ItemData(65) = 500912
            AddItemIndex(65, 500912)
            .AddItem("501001-União - Benefício Especial do Art. 3º da Lei 12.618/2012 - Adesão à Previdência Complementar")
            .ItemData(66) = 501001
            AddItemIndex(66, 501001)
            .AddItem("501002-Outros benefícios especiais com vínculo previdenciário")
            .ItemData(67) = 501002
            AddItemIndex(67, 501002)
            .AddItem("501101-Pensão especial sem vínculo previdenciário")
            .ItemData(68) = 501101
            AddItemIndex(68, 501101)
            .AddItem("501103-Outros benefícios sem vínculo previdenciário - inativo")
            .ItemData(69) = 501103
            AddItemIndex(69, 501103)
            .AddItem("501104-Outros benefícios sem vínculo previdenciário - pensionista")
            .ItemData(70) = 501104
            AddItemIndex(70, 501104)
            .AddItem("501201-Aposentadoria voluntária com proventos proporcionais ao tempo de mandato - Leis próprias")
            .ItemData(71) = 501201
            AddItemIndex(71, 501201)
            .AddItem("501202-Aposentadoria voluntária com proventos integrais ao tempo de mandato - Leis próprias")
            .ItemData(72) = 501202
            AddItemIndex(72, 501202)
            .AddItem("501203-Aposentadoria por invalidez permanente - proventos integrais - Leis próprias")
            .ItemData(73) = 501203
            AddItemIndex(73, 501203)
            .AddItem("501204-Aposentadoria por invalidez permanente - proventos proporcionais ao tempo de mandato - Leis próprias")
            .ItemData(74) = 501204
            AddItemIndex(74, 501204)
        End With

        ' Benefit CID of up to 5 characters, quoted by Gravar; Critica requires it only in the
        ' invalidity-code case it checks.
        mskCIDBeneficioTCE = parForm.Controls6.Add("suMask.ocxMask", "mskCIDBeneficioTCE", picTCE)
        With mskCIDBeneficioTCE
            .Caption = "CID do Benefício:"
            .Left = 2160.0!
            .Top = 2965.0!
            .Width = 2150.0!
            .Height = 315.0!
            .Alignment = SUMaskAlignment.MtTextLeft
            .DataType = SUMaskDataType.SUString
            .Mask = ""
            .Visible = True
            .Enabled = True
            .MaxLength = 5
            .TabIndex = 239
        End With

        lblContagemTempoTCE = parForm.Controls6.Add("VB.Label", "lblContagemTempoTCE", picTCE)
        With lblContagemTempoTCE
            .Visible = True
            .Caption = "Contagem de Tempo Especial:"
            .Top = 3390.0!
            .Left = 1320.0!
            .Width = 2655.0!
            .Height = 195.0!
            .AutoSize = True
            .TabIndex = 240
        End With

        ' Special time-count combo. Positions 0-5 match codes 0-5, so Ler sets ListIndex from the
        ' code directly. Critica rejects an empty Text, and the blank item at position 0 has empty
        ' Text.
        cboContagemTempoTCE = parForm.Controls6.Add("VB.Combobox", "cboContagemTempoTCE", picTCE)
        With cboContagemTempoTCE
            .Visible = True
            .Top = 3335.0!
            .Left = 3600.0!
            .Width = 10000.0!
            .TabIndex = 241

            'Listar	Selected	_ItemData
            '\	1	-	Não	1
            '\	2	-	Professor (Infantil, Fundamental e Médio)	2
            '\	3	-	Magistrado, Membro de Ministério Público,Membro do Tribunal de Contas (com ingresso anterior a 16/12/1998 EC 20/98)	3
            '\	4	-	Atividade de risco	4
            '\	5 - Condições especiais que prejudiquem a saúde ou a integridade física 5
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("1-Não")
            .ItemData(.NewIndex) = 1
            .AddItem("2-Professor (Infantil, Fundamental e Médio)")
            .ItemData(.NewIndex) = 2
            .AddItem("3-Magistrado, Membro de Ministério Público,Membro do Tribunal de Contas (com ingresso anterior a 16/12/1998 EC 20/98)")
            .ItemData(.NewIndex) = 3
            .AddItem("4-Atividade de risco")
            .ItemData(.NewIndex) = 4
            .AddItem("5 - Condições especiais que prejudiquem a saúde ou a integridade física")
            .ItemData(.NewIndex) = 5

        End With

        lblAreaAtuacao = parForm.Controls6.Add("VB.Label", "lblAreaAtuacao", picTCE)

        With lblAreaAtuacao
            .Caption = "Área de atuação do agente público:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .Top = 3790.0!
            .Left = 950.0!
            .Width = 2655.0!
            .Height = 195.0!
            .AutoSize = True
            .Visible = True
            .TabIndex = 242

        End With

        ' Area-of-work combo. Codes 1-8 sit at positions 1-8 and code 99 sits at position 9,
        ' mirroring the entry-form list and the same special case in Ler.
        cboAreaAtuacao = parForm.Controls6.Add("VB.ComboBox", "cboAreaAtuacao", picTCE)

        With cboAreaAtuacao
            .Top = 3735.0!
            .Left = 3600.0!
            .Width = 10000.0!
            .Enabled = True
            .Visible = True
            .TabIndex = 243

            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Profissional do magistério da educação em efetivo exercício")
            .ItemData(.NewIndex) = 1
            .AddItem("Demais profissionais que atuam em ações voltadas à educação básica pública")
            .ItemData(.NewIndex) = 2
            .AddItem("Profissional do magistério da educação que não está em efetivo exercício")
            .ItemData(.NewIndex) = 3
            .AddItem("Médico")
            .ItemData(.NewIndex) = 4
            .AddItem("Demais profissionais da área da saúde em atividade nas ações e serviços públicos de saúde")
            .ItemData(.NewIndex) = 5
            .AddItem("Bombeiro militar")
            .ItemData(.NewIndex) = 6
            .AddItem("Policial militar")
            .ItemData(.NewIndex) = 7
            .AddItem("Profissional das carreiras da Polícia civil")
            .ItemData(.NewIndex) = 8
            .AddItem("Outras atividades")
            .ItemData(.NewIndex) = 99
        End With

        ' Managing-unit code, free text of up to 11 characters; Gravar quotes it.
        mskCDUnidadeGestoraInstTCE = parForm.Controls6.Add("suMask.ocxMask", "mskCDUnidadeGestoraInstTCE", picTCE)
        With mskCDUnidadeGestoraInstTCE
            .Caption = "Código Unidade Gestora Inst. do Benefício:"
            .Left = 350.0!
            .Top = 4190.0!
            .Width = 4500.0!
            .Height = 315.0!
            .Alignment = SUMaskAlignment.MtTextLeft
            .DataType = SUMaskDataType.SUString
            .Mask = ""
            .AutoSize = True
            .Visible = True
            .Enabled = True
            .MaxLength = 11
            .TabIndex = 244
        End With

        lblGrauParentescoInstBen = parForm.Controls6.Add("VB.Label", "lblGrauParentescoInstBen", picTCE)
        With lblGrauParentescoInstBen
            .Caption = "Grau de Parentesco Instituidora do Benefício:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .Top = 4590.0!
            .Left = 950.0!
            .Width = 2655.0!
            .Height = 195.0!
            .AutoSize = True
            .Visible = True
            .TabIndex = 245
        End With

        ' Kinship combo, filled from the database instead of a fixed list.
        cboGrauParentescoInstBen = parForm.Controls6.Add("VB.ComboBox", "cboGrauParentescoInstBen", picTCE)
        With cboGrauParentescoInstBen
            .Top = 4535.0!
            .Left = 3600.0!
            .Width = 6000.0!
            .Enabled = True
            .Visible = True
            .TabIndex = 246
            .AddItem("")
            .ItemData(.NewIndex) = 0
            ' The counter tracks the position of the last item added: 0 for the blank entry, then
            ' 1, 2 and so on for each row, as long as the combo keeps insertion order.
            IndexGrauParentesco = 0
            ' Reads codes and descriptions ordered by code. With no rows, the combo holds only the
            ' blank entry.
            locContainerGrauParentesco = ObterDadosGrauParentesco()
            locContainerGrauParentesco.MoveFirst()
            While Not locContainerGrauParentesco.EOF

                ' Incremented before AddItem so that it equals the new item's position. The
                ' description is displayed, and the code goes into ItemData and into the lookup
                ' table under that same position.
                IndexGrauParentesco += 1
                .AddItem(locContainerGrauParentesco.Fields("DsGrauDependencia").AsString)
                .ItemData(IndexGrauParentesco) = locContainerGrauParentesco.Fields("CdGrauDependencia").AsInteger
                AddItemIndexGrauParentesco(IndexGrauParentesco, locContainerGrauParentesco.Fields("CdGrauDependencia").AsInteger)
                locContainerGrauParentesco.MoveNext()
            End While
        End With
        ' Switches the form back to its first tab once the TCE page is built.
        SSTabContrato.Tab = 0
    End Sub

    ''' <summary>
    ''' Loads the TCES_REGISTROCONTRATO row for the registration number and contract sequence in
    ''' parParametros. It clears the form and then sets only the controls whose stored value is
    ''' non-empty or non-zero, so blank columns keep the cleared state.
    ''' </summary>
    Public Sub Ler(ByVal parParametros As clsContainer) Implements ITriggerTCE.Ler
        Dim locSQL As String
        Dim locContainer As clsContainer

        locContainer = New clsContainer
        locSQL = "SELECT * "
        locSQL = locSQL & " FROM TCES_REGISTROCONTRATO "
        ' Val turns each text parameter into a number before it is appended. Example: "12abc"
        ' gives 12, and text with no leading digits gives 0.
        locSQL = locSQL & " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString)
        locSQL = locSQL & " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)

        ' Uses the company database connection, which Gravar and Excluir also use.
        Call locContainer.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC)
        ' With no row, only the mouse pointer is reset. Ler returns before LimparForm, so the
        ' controls keep whatever they showed before.
        If locContainer.Count = 0 Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        LimparForm()

        ' Empty text means the column holds nothing. Codes 1-8 equal their list positions, and 99
        ' maps to position 9. Example: TP_INGRESSO 4 selects position 4, and 99 selects "99 -
        ' Outra".
        If locContainer.Fields("TP_INGRESSO").AsString <> "" Then
            If locContainer.Fields("TP_INGRESSO").AsString <> "99" Then
                cboFormaIngressoTCE.ListIndex = locContainer.Fields("TP_INGRESSO").AsInteger
            Else
                cboFormaIngressoTCE.ListIndex = 9
            End If

        End If
        If locContainer.Fields("NR_CONTRATOTEMP").AsString <> "" Then
            mskNrContratoTempTCE.Text = locContainer.Fields("NR_CONTRATOTEMP").AsString
        End If
        ' A stored 0 counts as no value, so a year of 0 leaves the mask empty. The Integer reaches
        ' Text by implicit conversion, which Option Strict Off allows.
        If locContainer.Fields("DT_ANOCONTRATOTEMP").AsInteger <> 0 Then
            mskAnoContratoTempTCE.Text = locContainer.Fields("DT_ANOCONTRATOTEMP").AsInteger
        End If
        If locContainer.Fields("DT_PRAZOCONTTEMP").AsInteger <> 0 Then
            mskPrazoContratoTempTCE.Text = locContainer.Fields("DT_PRAZOCONTTEMP").AsInteger
        End If
        ' Presence is tested on the string form, and the value is then assigned through AsDate, so
        ' the mask receives a date value instead of the raw column text.
        If locContainer.Fields("DT_FINALPRIMPERIODO").AsString <> "" Then
            mskDtFinalContratoTempTCE.Text = locContainer.Fields("DT_FINALPRIMPERIODO").AsDate
        End If
        ' Codes 1 and 2 equal their positions in the benefit-type list, so the code is used as
        ' ListIndex directly.
        If locContainer.Fields("TP_BENEFICIARIO").AsInteger <> 0 Then
            cboTipoBeneficiarioTCE.ListIndex = locContainer.Fields("TP_BENEFICIARIO").AsInteger
        End If
        If locContainer.Fields("TP_FUNDAMENTACAOLEGAL").AsInteger <> 0 Then
            ' Six-digit codes go through BuscarIndex; an unknown code returns -1 and leaves the
            ' combo unselected.
            cboTipoFundamentacaoBeneficiarioTCE.ListIndex = BuscarIndex(locContainer.Fields("TP_FUNDAMENTACAOLEGAL").AsInteger)
        End If
        If locContainer.Fields("CID_BENEFICIO").AsString <> "" Then
            mskCIDBeneficioTCE.Text = locContainer.Fields("CID_BENEFICIO").AsString
        End If
        If locContainer.Fields("TP_CONTAGEMTEMPBENPENSAO").AsInteger <> 0 Then
            cboContagemTempoTCE.ListIndex = locContainer.Fields("TP_CONTAGEMTEMPBENPENSAO").AsInteger
        End If

        ' Zero means the column is not set. Codes 1-8 equal their positions, while 99 is compared
        ' as text and mapped to position 9. Example: 7 selects "Policial militar", and 99 selects
        ' "Outras atividades".
        If locContainer.Fields("CD_AREA_ATUACAO").AsInteger <> 0 Then

            If (locContainer.Fields("CD_AREA_ATUACAO").AsString <> "99") Then
                cboAreaAtuacao.ListIndex = locContainer.Fields("CD_AREA_ATUACAO").AsInteger
            Else
                cboAreaAtuacao.ListIndex = 9
            End If
        End If

        If locContainer.Fields("CD_UNI_GESTORA_INST_BENEFICIO").AsString <> "" Then
            mskCDUnidadeGestoraInstTCE.Text = locContainer.Fields("CD_UNI_GESTORA_INST_BENEFICIO").AsString
        End If
        ' Kinship codes come from the database and need not equal positions, so
        ' BuscarIndexGrauParentesco maps them. It gives -1 when the code isn't among the rows
        ' loaded at Init.
        If locContainer.Fields("CD_GRAU_PARENTESCO_INST_BENEFICIO").AsInteger <> 0 Then
            cboGrauParentescoInstBen.ListIndex = BuscarIndexGrauParentesco(locContainer.Fields("CD_GRAU_PARENTESCO_INST_BENEFICIO").AsInteger)
        End If

    End Sub

    ''' <summary>
    ''' Saves the tab for the given registration number and contract sequence. It looks up the row,
    ''' converts each control into an SQL literal or the word Null, and then inserts when no row was
    ''' found or updates otherwise. It returns True only when the final statement executes; a failed
    ''' lookup, a failed execute or any run-time error gives False.
    ''' </summary>
    Public Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar

        Dim locSQL As String
        Dim locResult As Boolean
        Dim locDtFinalContrato As String
        Dim locNumeroContrato As String
        Dim locCIDBeneficio As String
        Dim locPrazo As String
        Dim locAno As String
        Dim locTipoBeneficiario As String
        Dim locTipoFundamentacaoLegal As String
        Dim locContagemTempoTCE As String
        Dim locCdUnidadeGestoraInstTCE As String
        Dim rst As DAORecordset
        ' Every literal starts empty and is then set on both branches below, so each one ends up
        ' as either a value or Null.
        locSQL = ""
        locDtFinalContrato = ""
        locNumeroContrato = ""
        locPrazo = ""
        locAno = ""
        locTipoBeneficiario = ""
        locTipoFundamentacaoLegal = ""
        locContagemTempoTCE = ""
        locCIDBeneficio = ""
        locCdUnidadeGestoraInstTCE = ""


        ' From this point, any run-time error jumps to Gravar_Erro and makes the result False.
        On Error GoTo Gravar_Erro
        locResult = True

        locSQL = "SELECT * "
        locSQL = locSQL & " FROM TCES_REGISTROCONTRATO "
        locSQL = locSQL & " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString)
        locSQL = locSQL & " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)

        ' The lookup is used only to learn whether the row exists. If it fails, the function exits
        ' before assigning a result, so it returns the Boolean default, False.
        If Not supConsultaSQL(locSQL, 0, glbDatabaseEmpresaODBC, rst) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        ' A blank date becomes Null. Otherwise the text is formatted as mm/dd/yyyy between #
        ' delimiters. Example: text that parses as 31 December 2020 becomes #12/31/2020#.
        If Trim(mskDtFinalContratoTempTCE.Text) <> "" Then
            locDtFinalContrato = "#" & Format6(mskDtFinalContratoTempTCE.Text, "mm/dd/yyyy") & "#"
        Else
            locDtFinalContrato = "Null"
        End If

        ' Text values are passed through supDuplicaAspas and wrapped in double quotes. Blank text
        ' becomes Null, not an empty string.
        If Trim(mskNrContratoTempTCE.Text) <> "" Then
            locNumeroContrato = """" & supDuplicaAspas(mskNrContratoTempTCE.Text) & """"
        Else
            locNumeroContrato = "Null"
        End If

        If Trim(mskCIDBeneficioTCE.Text) <> "" Then
            locCIDBeneficio = """" & supDuplicaAspas(mskCIDBeneficioTCE.Text) & """"
        Else
            locCIDBeneficio = "Null"
        End If

        ' Year and period go in unquoted, as the digits typed under the #### mask.
        If Trim(mskAnoContratoTempTCE.Text) <> "" Then
            locAno = mskAnoContratoTempTCE.Text
        Else
            locAno = "Null"
        End If
        If Trim(mskPrazoContratoTempTCE.Text) <> "" Then
            locPrazo = mskPrazoContratoTempTCE.Text
        Else
            locPrazo = "Null"
        End If
        ' A combo with no selection (-1) or on the blank item (code 0) is written as Null;
        ' otherwise its ItemData code is used. Example: "2-Vitalício" at position 2 writes 2.
        If cboTipoBeneficiarioTCE.ListIndex <> -1 Then
            If cboTipoBeneficiarioTCE.ItemData(cboTipoBeneficiarioTCE.ListIndex) <> 0 Then
                locTipoBeneficiario = cboTipoBeneficiarioTCE.ItemData(cboTipoBeneficiarioTCE.ListIndex)
            Else
                locTipoBeneficiario = "Null"
            End If
        Else
            locTipoBeneficiario = "Null"
        End If

        ' The legal basis follows the same rule: the six-digit ItemData code, e.g. 500301, or
        ' Null.
        If cboTipoFundamentacaoBeneficiarioTCE.ListIndex <> -1 Then
            If cboTipoFundamentacaoBeneficiarioTCE.ItemData(cboTipoFundamentacaoBeneficiarioTCE.ListIndex) <> 0 Then
                locTipoFundamentacaoLegal = cboTipoFundamentacaoBeneficiarioTCE.ItemData(cboTipoFundamentacaoBeneficiarioTCE.ListIndex)
            Else
                locTipoFundamentacaoLegal = "Null"
            End If
        Else
            locTipoFundamentacaoLegal = "Null"
        End If

        If cboContagemTempoTCE.ListIndex <> -1 Then
            If cboContagemTempoTCE.ItemData(cboContagemTempoTCE.ListIndex) <> 0 Then
                locContagemTempoTCE = cboContagemTempoTCE.ItemData(cboContagemTempoTCE.ListIndex)
            Else
                locContagemTempoTCE = "Null"
            End If
        Else
            locContagemTempoTCE = "Null"
        End If

        ' The managing-unit code is quoted like the other text fields, or becomes Null when blank.
        If Trim(mskCDUnidadeGestoraInstTCE.Text) <> "" Then
            locCdUnidadeGestoraInstTCE = """" & supDuplicaAspas(mskCDUnidadeGestoraInstTCE.Text) & """"
        Else
            locCdUnidadeGestoraInstTCE = "Null"
        End If

        ' No row from the lookup means the record is new, so an INSERT carries the keys from
        ' parParametros. Otherwise an UPDATE targets the same keys.
        If rst.EOF Then

            locSQL = "INSERT INTO dbo.TCES_REGISTROCONTRATO "
            locSQL = locSQL & "           (CD_MATRICULA "
            locSQL = locSQL & "           ,SQ_CONTRATO "
            locSQL = locSQL & "           ,TP_INGRESSO "
            locSQL = locSQL & "           ,NR_CONTRATOTEMP "
            locSQL = locSQL & "           ,DT_ANOCONTRATOTEMP "
            locSQL = locSQL & "           ,DT_PRAZOCONTTEMP "
            locSQL = locSQL & "           ,DT_FINALPRIMPERIODO "
            locSQL = locSQL & "           ,TP_BENEFICIARIO "
            locSQL = locSQL & "           ,TP_FUNDAMENTACAOLEGAL "
            locSQL = locSQL & "           ,CID_BENEFICIO "
            locSQL = locSQL & "           ,TP_CONTAGEMTEMPBENPENSAO "
            locSQL = locSQL & "           ,CD_AREA_ATUACAO "
            locSQL = locSQL & "           ,CD_UNI_GESTORA_INST_BENEFICIO "
            locSQL = locSQL & "           ,CD_GRAU_PARENTESCO_INST_BENEFICIO "
            locSQL = locSQL & "  ) "
            locSQL = locSQL & "     VALUES ("
            ' Keys are read here with AsInteger, while the lookup applied Val to their text form.
            ' Both must yield the same numbers for the inserted row to be the one Ler and Excluir
            ' find.
            locSQL = locSQL & parParametros.FieldByName("CdMatricula").AsInteger
            locSQL = locSQL & "," & parParametros.FieldByName("SqContrato").AsInteger
            ' Entry form and area of work are read through ItemData at the current ListIndex with
            ' no -1 branch, so a selection must exist. Critica rejects a blank entry form and an
            ' empty area text; the blank item itself would write 0.
            locSQL = locSQL & "," & cboFormaIngressoTCE.ItemData(cboFormaIngressoTCE.ListIndex)
            locSQL = locSQL & "," & locNumeroContrato
            locSQL = locSQL & "," & locAno
            locSQL = locSQL & "," & locPrazo
            locSQL = locSQL & "," & locDtFinalContrato
            locSQL = locSQL & "," & locTipoBeneficiario
            locSQL = locSQL & "," & locTipoFundamentacaoLegal
            locSQL = locSQL & "," & locCIDBeneficio
            locSQL = locSQL & "," & locContagemTempoTCE
            locSQL = locSQL & "," & cboAreaAtuacao.ItemData(cboAreaAtuacao.ListIndex)
            locSQL = locSQL & "," & locCdUnidadeGestoraInstTCE
            ' Kinship differs from the other combos: with no selection it writes 0 instead of
            ' Null, and the blank item also writes its code 0.
            If cboGrauParentescoInstBen.ListIndex = -1 Then
                locSQL = locSQL & ",0 "
            Else
                locSQL = locSQL & "," & cboGrauParentescoInstBen.ItemData(cboGrauParentescoInstBen.ListIndex)
            End If

            locSQL = locSQL & " )"

        Else

            locSQL = "          UPDATE TCES_REGISTROCONTRATO"
            ' The UPDATE sets every column this tab owns, so blank controls overwrite stored
            ' values with Null, or with 0 for kinship.
            locSQL = locSQL & "    SET  TP_INGRESSO = " & cboFormaIngressoTCE.ItemData(cboFormaIngressoTCE.ListIndex)
            locSQL = locSQL & "        ,NR_CONTRATOTEMP = " & locNumeroContrato
            locSQL = locSQL & "        ,DT_ANOCONTRATOTEMP = " & locAno
            locSQL = locSQL & "        ,DT_PRAZOCONTTEMP = " & locPrazo
            locSQL = locSQL & "        ,DT_FINALPRIMPERIODO = " & locDtFinalContrato
            locSQL = locSQL & "        ,TP_BENEFICIARIO = " & locTipoBeneficiario
            locSQL = locSQL & "        ,TP_FUNDAMENTACAOLEGAL = " & locTipoFundamentacaoLegal
            locSQL = locSQL & "        ,CID_BENEFICIO = " & locCIDBeneficio
            locSQL = locSQL & "        ,TP_CONTAGEMTEMPBENPENSAO = " & locContagemTempoTCE
            locSQL = locSQL & "        ,CD_AREA_ATUACAO = " & cboAreaAtuacao.ItemData(cboAreaAtuacao.ListIndex)
            locSQL = locSQL & "        ,CD_UNI_GESTORA_INST_BENEFICIO = " & locCdUnidadeGestoraInstTCE
            If cboGrauParentescoInstBen.ListIndex = -1 Then
                locSQL = locSQL & ", CD_GRAU_PARENTESCO_INST_BENEFICIO = 0 "
            Else
                locSQL = locSQL & "        ,CD_GRAU_PARENTESCO_INST_BENEFICIO = " & cboGrauParentescoInstBen.ItemData(cboGrauParentescoInstBen.ListIndex)
            End If

            ' Keys appear only in the WHERE clause, so an update never changes which row it
            ' belongs to.
            locSQL = locSQL & "   WHERE CD_MATRICULA = " & parParametros.FieldByName("CdMatricula").AsInteger
            locSQL = locSQL & "     AND SQ_CONTRATO = " & parParametros.FieldByName("SqContrato").AsInteger

        End If

        ' On success the lookup recordset is closed and True is returned. On failure, control
        ' falls through to Gravar_Erro and the result is False.
        If supExecutaSQL(locSQL, 0, glbDatabaseEmpresaODBC) Then
            rst.Close()
            Gravar = locResult
            Exit Function
        End If
Gravar_Erro:

        Gravar = False

    End Function
    ''' <summary>
    ''' Deletes the row for the given registration number and contract sequence, with the keys
    ''' passed through Val as in Ler. The result depends only on whether supExecutaSQL reports
    ''' success, not on how many rows were removed.
    ''' </summary>
    Public Function Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Dim locSQL As String
        Dim locResult As Boolean
        locSQL = ""


        locResult = True
        On Error GoTo Excluir_Erro

        locSQL = "DELETE * FROM TCES_REGISTROCONTRATO WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString)
        locSQL = locSQL & " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)
        ' Falling through to Excluir_Erro, or arriving there by an error, returns False.
        If supExecutaSQL(locSQL, 0, glbDatabaseEmpresaODBC) Then
            Excluir = locResult
            Exit Function
        End If
Excluir_Erro:
        Excluir = False
    End Function
    ''' <summary>
    ''' Resets the tab: masks get empty text and every combo goes to position 0, the blank entry
    ''' with code 0. Ler calls it before filling, so fields missing from the row show blank.
    ''' </summary>
    Public Sub LimparForm() Implements ITriggerTCE.LimparForm
        mskNrContratoTempTCE.Text = ""
        mskAnoContratoTempTCE.Text = ""
        mskPrazoContratoTempTCE.Text = ""
        mskDtFinalContratoTempTCE.Text = ""
        mskCIDBeneficioTCE.Text = ""
        ' Position 0 exists in every combo, including kinship, because Init always adds the blank
        ' item first.
        cboFormaIngressoTCE.ListIndex = 0
        cboTipoBeneficiarioTCE.ListIndex = 0
        cboTipoFundamentacaoBeneficiarioTCE.ListIndex = 0
        cboContagemTempoTCE.ListIndex = 0
        cboAreaAtuacao.ListIndex = 0
        mskCDUnidadeGestoraInstTCE.Text = ""
        cboGrauParentescoInstBen.ListIndex = 0

    End Sub
    ''' <summary>
    ''' Always True; the field checks are done in Critica.
    ''' </summary>
    Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        ValidarCampos = True
    End Function

    ''' <summary>
    ''' Reads one employee's functional situation and admission date from FUNCIONARIO on the company
    ''' database. Critica uses them to decide which fields are mandatory.
    ''' </summary>
    Private Function ObterDadosFuncionario(cdMatricula As Integer, sqContrato As Integer) As clsContainer
        Dim locSQL As String
        locSQL = ""

        ' The result container is created before the query, so a container is returned even when
        ' no row matches.
        ObterDadosFuncionario = New clsContainer
        locSQL = "      SELECT inSituacaoFuncional, DtAdmissao from FUNCIONARIO"
        ' Parameters are Integer, so they are appended as numbers without quoting.
        locSQL = locSQL & " WHERE cdMatricula = " & cdMatricula
        locSQL = locSQL & "   AND sqContrato = " & sqContrato

        ObterDadosFuncionario.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Kinship codes and descriptions, sorted by the first column (the code), read through the
    ''' glbDatabase connection and not the company one used elsewhere in this class.
    ''' </summary>
    Private Function ObterDadosGrauParentesco() As clsContainer
        Dim locSQL As String
        locSQL = ""

        ObterDadosGrauParentesco = New clsContainer

        locSQL = "      Select CdGrauDependencia, DsGrauDependencia from GrauDependencia"
        locSQL = locSQL & " order by 1 asc "

        ObterDadosGrauParentesco.LoadFromSQL(locSQL, glbDatabase)

    End Function
    ''' <summary>
    ''' Validates the tab before saving. Checks run in a fixed order and stop at the first failure.
    ''' A failure shows a message (the date check shows none here), switches to the last tab,
    ''' returns focus to the field and returns False. The result is True only when every check
    ''' passes.
    ''' </summary>
    Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Dim locContainer As clsContainer
        Dim locCodigoInicio As Short
        Dim locCodigoFundamentoLegal As Integer

        ' The employee row drives the rules below: inSituacaoFuncional selects the branch, and
        ' DtAdmissao gates the CID check.
        locContainer = ObterDadosFuncionario(parParametros.Fields("CdMatricula").AsInteger, parParametros.Fields("sqContrato").AsInteger)

        ' Situação 1 gives locCodigoInicio 1, and any other value gives 2. Example: situação 3
        ' gives 2, which makes benefit type mandatory and can require a CID. Situação 1 turns on
        ' the temporary-contract checks.
        If locContainer.Fields("inSituacaoFuncional").AsInteger <> 1 Then
            locCodigoInicio = 2
        Else
            locCodigoInicio = 1
        End If
        ' Benefit type counts as missing only when its text is blank and nothing, or the blank
        ' item, is selected.
        If Trim(cboTipoBeneficiarioTCE.Text) = "" AndAlso (cboTipoBeneficiarioTCE.ListIndex = -1 Or cboTipoBeneficiarioTCE.ListIndex = 0) AndAlso locCodigoInicio = 2 Then
            supSMsgBox("Informe Tipo Beneficio para Tipo de Matricula 'Beneficiário'", vbExclamation)
            ' Tabs - 1 is the last tab. It is the TCE tab as long as the tab Init appended is
            ' still the last one.
            SSTabContrato.Tab = SSTabContrato.Tabs - 1
            ' supVoltaCampo receives the failing control so the user lands on it.
            supVoltaCampo(cboTipoBeneficiarioTCE)
            ITriggerTCE_Critica = False
        ElseIf (Trim(mskAnoContratoTempTCE.Text) <> "") And (Len6(mskAnoContratoTempTCE.Text) < 4) Then
            supSMsgBox("Ano do Contrato Inválido. Deve Possui 4 caracteres.", vbExclamation)
            SSTabContrato.Tab = SSTabContrato.Tabs - 1
            supVoltaCampo(mskAnoContratoTempTCE)
            ITriggerTCE_Critica = False
        ElseIf Not ValidaData(mskDtFinalContratoTempTCE) Then
            SSTabContrato.Tab = SSTabContrato.Tabs - 1
            supVoltaCampo(mskDtFinalContratoTempTCE)
            ITriggerTCE_Critica = False
        ElseIf (cboFormaIngressoTCE.ListIndex = -1) Or (cboFormaIngressoTCE.ListIndex = 0) Then
            supSMsgBox("Informe a  Forma de Ingresso.", vbExclamation)
            SSTabContrato.Tab = SSTabContrato.Tabs - 1
            supVoltaCampo(cboFormaIngressoTCE)
            ITriggerTCE_Critica = False
        Else
            ' Positions 3 and 4 are the two selective-process entry forms, whose positions equal
            ' their codes. For them, when locCodigoInicio is 1, contract number, year, period and
            ' end date are all required. They are checked in that order, and the function exits at
            ' the first gap.
            If ((cboFormaIngressoTCE.ListIndex = 3) Or (cboFormaIngressoTCE.ListIndex = 4)) And locCodigoInicio = 1 Then 'C e E
                If Trim(mskNrContratoTempTCE.Text) = "" Then
                    supSMsgBox("Informe o Número do Contrato Temporário para forma de ingresso 'Processo seletivo de títulos (contratação temporária)' ou 'Processo seletivo de prova e títulos (contratação temporária)'", vbExclamation)
                    SSTabContrato.Tab = SSTabContrato.Tabs - 1
                    supVoltaCampo(mskNrContratoTempTCE)
                    ITriggerTCE_Critica = False
                    Exit Function
                End If
                If Trim(mskAnoContratoTempTCE.Text) = "" Then
                    supSMsgBox("Informe o Ano do Contrato Temporário para forma de ingresso 'Processo seletivo de títulos (contratação temporária)' ou 'Processo seletivo de prova e títulos (contratação temporária)'", vbExclamation)
                    SSTabContrato.Tab = SSTabContrato.Tabs - 1
                    supVoltaCampo(mskAnoContratoTempTCE)
                    ITriggerTCE_Critica = False
                    Exit Function
                End If
                If Trim(mskPrazoContratoTempTCE.Text) = "" Then
                    supSMsgBox("Informe o Prazo do Contrato Temporário para forma de ingresso 'Processo seletivo de títulos (contratação temporária)' ou 'Processo seletivo de prova e títulos (contratação temporária)'", vbExclamation)
                    SSTabContrato.Tab = SSTabContrato.Tabs - 1
                    supVoltaCampo(mskPrazoContratoTempTCE)
                    ITriggerTCE_Critica = False
                    Exit Function
                End If
                If Trim(mskDtFinalContratoTempTCE.Text) = "" Then
                    supSMsgBox("Informe a Data Final do Prazo de Prorrogação do Contrato Temporário para forma de ingresso 'Processo seletivo de títulos (contratação temporária)' ou 'Processo seletivo de prova e títulos (contratação temporária)'", vbExclamation)
                    SSTabContrato.Tab = SSTabContrato.Tabs - 1
                    supVoltaCampo(mskDtFinalContratoTempTCE)
                    ITriggerTCE_Critica = False
                    Exit Function
                End If
            End If

            ' Code 0 stands for no legal basis; otherwise the code is the six-digit ItemData of
            ' the selection.
            locCodigoFundamentoLegal = 0
            If (Not cboTipoFundamentacaoBeneficiarioTCE.ListIndex = -1) And Not cboTipoFundamentacaoBeneficiarioTCE.ListIndex = 0 Then
                locCodigoFundamentoLegal = cboTipoFundamentacaoBeneficiarioTCE.ItemData(cboTipoFundamentacaoBeneficiarioTCE.ListIndex)
            End If

            ' A CID is demanded only when all of these hold: the CID is blank, the code is one of
            ' the nine listed, locCodigoInicio is 2, and the admission date is after 01/01/2019.
            ' Dates are compared as yyyy/mm/dd strings, which sort like dates. Example: admission
            ' 15/03/2020 gives "2020/03/15" > "2019/01/01", so the CID is required; admission
            ' 10/10/2018 skips the check.
            If (Trim(mskCIDBeneficioTCE.Text) = "") And (locCodigoFundamentoLegal = 500301 Or locCodigoFundamentoLegal = 500302 Or locCodigoFundamentoLegal = 500303 Or
            locCodigoFundamentoLegal = 500304 Or locCodigoFundamentoLegal = 500401 Or locCodigoFundamentoLegal = 500903 Or locCodigoFundamentoLegal = 500904 Or
            locCodigoFundamentoLegal = 501203 Or locCodigoFundamentoLegal = 501204) And locCodigoInicio = 2 And Format6(locContainer.Fields("DtAdmissao").AsString, "yyyy/mm/dd") > Format6("01/01/2019", "yyyy/mm/dd") Then
                supSMsgBox("Informe o campo CID do Benefício para Tipo de fundamentação Legal 500301, 500302, 500303, 500304, 500401, 500903, 500904, 501203, 501204", vbExclamation)
                SSTabContrato.Tab = SSTabContrato.Tabs - 1
                supVoltaCampo(mskCIDBeneficioTCE)
                ITriggerTCE_Critica = False
            ElseIf cboContagemTempoTCE.Text = "" Then
                supSMsgBox("Informe o Campo Contagem de Tempo Especial.", vbExclamation)
                SSTabContrato.Tab = SSTabContrato.Tabs - 1
                supVoltaCampo(cboContagemTempoTCE)
                ITriggerTCE_Critica = False
            ElseIf cboAreaAtuacao.Text = "" Then
                supSMsgBox("Informe o Campo Área de atuação do agente público.", vbExclamation)
                SSTabContrato.Tab = SSTabContrato.Tabs - 1
                supVoltaCampo(cboAreaAtuacao)
                ITriggerTCE_Critica = False
            ElseIf Trim(mskCDUnidadeGestoraInstTCE.Text) = "" And locContainer.Fields("inSituacaoFuncional").AsInteger = 3 Then
                supSMsgBox("Campos obrigatório para Situação Funcional do tipo Pensionista", vbExclamation)
                SSTabContrato.Tab = SSTabContrato.Tabs - 1
                supVoltaCampo(mskCDUnidadeGestoraInstTCE)
                ITriggerTCE_Critica = False
            ElseIf cboGrauParentescoInstBen.Text = "" And locContainer.Fields("inSituacaoFuncional").AsInteger = 3 Then
                supSMsgBox("Campos obrigatório para Situação Funcional do tipo Pensionista", vbExclamation)
                SSTabContrato.Tab = SSTabContrato.Tabs - 1
                supVoltaCampo(cboGrauParentescoInstBen)
                ITriggerTCE_Critica = False
            Else
                ITriggerTCE_Critica = True
            End If
        End If
    End Function
    ''' <summary>
    ''' No checks are made before deletion; always True.
    ''' </summary>
    Public Function CriticaExcluir(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        CriticaExcluir = True

    End Function
    ''' <summary>
    ''' Always allows grid rows to be inserted or deleted.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        PodeInserirExcluirLinhaNoGrid = True
    End Function
    ''' <summary>
    ''' Always True, without reading parIntervalos.
    ''' </summary>
    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        CarregaSituacaoIntervalos = True
    End Function
    ''' <summary>
    ''' Nothing is assigned to locCodigo, so this returns the Integer default, 0.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Dim locCodigo As Integer


        BuscaTipoAfastamentoTela = locCodigo
    End Function

End Class
