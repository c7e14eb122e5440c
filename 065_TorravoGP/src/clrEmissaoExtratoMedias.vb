' Drives the screen that prints the average-values extract ("extrato de médias"). The user first
' picks a calculation type, which fills the calculation-sequence combo. Next comes an average
' type, where 0 or blank means all types; it is checked against TipoMedia, and a matching code
' enables printing and the verbas grid. The employee selection dialog supplies a DE/ATÉ date range
' that must fall in one month and year. The grid is backed by the locVerbas array. Lookups share
' module-wide globals such as glbSQL, glbSnapShot and glbItemSelect, so each lookup sets them just
' before it runs.
Imports System.Math
Imports GARMETIX.eSocial.Model.V110
Imports GP.Dominio
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GARMETIX.eSocial.Fila


Public Class clrEmissaoExtratoMedias
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds the employee selection and the DE/ATÉ dates; frmSeleciona fills it and it is passed
    ''' whole to ImprimeExtratoMedias.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona = New Seleciona
  
    ''' <summary>
    ''' Built as "01/" followed by the mm/yyyy of a date, so it always names the first day of that
    ''' month.
    ''' </summary>
    Private locDtReferencia As Object
    ''' <summary>
    ''' Numeric calculation type code, worked out from the cboTpCalculo text and reused to load
    ''' sequences and to print.
    ''' </summary>
    Private locTpCalculo As Short
    ''' <summary>
    ''' Backing store for trgVerbas: element 0 is never shown, rows 1..UBound map one-to-one to grid
    ''' rows, campo1 holds the verba code and campo2 its description.
    ''' </summary>
    Private locVerbas() As typQualquer
    ''' <summary>
    ''' Set by mskDtAte_Change: -1 when the ATÉ date can be used to reload sequences, 0 when it is
    ''' incomplete or invalid.
    ''' </summary>
    Private locDt As Short

    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents mskcdTipoMedia As SUControls.ISUMask
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents mskDtAte As SUControls.ISUMask
    Public WithEvents chkSomenteProgramacao As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents trgVerbas As SUControls.ISUGrid

    Sub cboSqCalculo_Enter()

        Try

            ' A blank or zero code is normalised to 0, meaning every average type, before the
            ' sequence combo is used.
            If mskcdTipoMedia.Text = "" Or mskcdTipoMedia.Text = "0" Then
                mskcdTipoMedia.Text = 0
                mskcdTipoMedia.Description = "Todos os Tipos de Média"
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Sub cboTpCalculo_Leave()

        Try

            ' The sequence list depends on both the type code and the month of the ATÉ date, so it
            ' is rebuilt whenever the type combo is left.
            cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, Format6(mskDtAte.FormattedText, "mm/yyyy", 0, 0))

            ' The "only programming" checkbox is offered only for type codes 3, 5, 6 and 7; for
            ' other codes it is hidden but its value is still passed to the print.
            If locTpCalculo = 3 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
                chkSomenteProgramacao.Visible = True
            Else
                chkSomenteProgramacao.Visible = False
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            ' Custom toolbar buttons arrive here by name; only "Seleciona" is handled and any
            ' other name is ignored.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch ex As Exception

            ' Unlike the other handlers, errors here are shown as a translated message box rather
            ' than passed to supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    Sub mskcdTipoMedia_ButtonClick()

        Try

            ' The lookup dialog is configured entirely through globals set before
            ' supConsultaTabela is called with no table arguments.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Tipo de Média"
            glbNomeTabela = "TipoMedia"
            glbCampo = "[cdTipoMedia][dsTipoMedia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoMedia"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the dialog was dismissed; otherwise the chosen code is
            ' placed in the field and a TAB moves focus on, so mskcdTipoMedia_Leave validates it.
            If glbItemSelect <> "" Then
                mskcdTipoMedia.Text = glbItemSelect
                supVoltaCampo(mskcdTipoMedia)
                SendKeys("{TAB}", False)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Sub sbbButtonBar_Imprime()

        Try

            ' The dialog result is re-checked at print time, because the range must cover a single
            ' month; for example 05/mm and 20/mm of the same month pass, while dates in two
            ' different months are refused.
            If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
                supSMsgBox("O mês e ano das datas DE e ATÉ devem ser iguais!", 48)
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If

            If mskcdTipoMedia.Text = "" Or mskcdTipoMedia.Text = "0" Then
                mskcdTipoMedia.Text = 0
                mskcdTipoMedia.Description = "Todos os Tipos de Média"
            End If

            ' The grid's verbas are handed to the print through locVerbasMedia right before the
            ' call, so the print gets the rows as they stand now.
            locVerbasMedia = VB6Support.CloneArray6(locVerbas, False)
            ' The checkbox value 1 becomes True, and Val turns the type code text into a number,
            ' so a blank would become 0.
            ImprimeExtratoMedias(locTpCalculo, cboSqCalculo.Text, Val(mskcdTipoMedia.Text), chkSomenteProgramacao.Value = 1, mskDtDe.FormattedText, mskDtAte.FormattedText, 0, dadosSelecaoFuncionario)

            supVoltaCampo(cboTpCalculo)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Sub sbbButtonBar_Limpa()

        Try

            Limpa_form()

            supVoltaCampo(cboTpCalculo)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

Private Sub cmdSeleciona_Click()

    Try
                
        ' Flags are set before the dialog opens so it shows the date fields and includes dismissed
        ' employees.
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

        Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        ' After the dialog closes, a range spanning two months is refused and the date masks keep
        ' their previous values.
        If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
            supSMsgBox("O mês e ano das datas DE e ATE devem ser iguais!", 48)
            supVoltaCampo(sbbButtonBar)
            Exit Sub
        End If

        mskDtDe.Text = dadosSelecaoFuncionario.dtDe
        mskDtAte.Text = dadosSelecaoFuncionario.dtAte

        ' The reference follows the ATÉ date's month, not the DE date's.
        locDtReferencia = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        supVoltaCampo(sbbButtonBar)

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

    Private Sub excluilinha()
        ' RowIndex 0 means no current row, so nothing is deleted.
        If trgVerbas.RowIndex > 0 Then
            Dim I As Short

            ' Elements after the deleted row shift down one place; for example, with 3 rows and
            ' row 2 deleted, element 3 moves to 2, the array shrinks to UBound 2 and the grid
            ' shows 2 rows.
            For I = trgVerbas.RowIndex + 1 To trgVerbas.Rows
                locVerbas(I - 1).campo1 = locVerbas(I).campo1
                locVerbas(I - 1).campo2 = locVerbas(I).campo2
            Next I

            ReDim Preserve locVerbas(UBound6(locVerbas, 1) - 1)

            ' The grid is never left with zero rows: removing the last row immediately adds a
            ' fresh empty one.
            If UBound6(locVerbas, 1) = 0 Then
                IncluiNovaLinha()
            Else
                trgVerbas.Rows = UBound6(locVerbas, 1)
                trgVerbas.Refresh(0)
            End If
        End If

    End Sub

Sub Form_Load()

    Try

        ajustaPropriedadesPadrao(Form)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The default range is the whole month of glbDtRef, from that date to one month later
        ' minus one day, so the end is the last day of that month when glbDtRef is a first of
        ' month.
        dadosSelecaoFuncionario.dtDe = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", +1, glbDtRef)), "dd/mm/yyyy", 0, 0)

        mskDtDe.Text = glbDtRef
        mskDtAte.Text = DateAdd6("d", -1, DateAdd6("m", +1, glbDtRef))

        locDtReferencia = "01/" & Format6(glbDtRef, "mm/yyyy", 0, 0)
        trgVerbas.Column(1).HelpButton = True

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Set to -1 while this screen is open and put back to 0 in Form_Unload.
        dadosSelecaoFuncionario.inOrganogramaQuebra = -1
        Limpa_form()

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Sub Form_Unload(ByRef Cancel As Short)

    Try

        dadosSelecaoFuncionario.inOrganogramaQuebra = 0

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Private Sub IncluiNovaLinha()

    ' Grows the array by one and keeps trgVerbas.Rows equal to UBound, so after ReDim locVerbas(0)
    ' a single call leaves exactly one empty row.
    ReDim Preserve locVerbas(UBound6(locVerbas, 1) + 1)

    trgVerbas.Rows = UBound6(locVerbas, 1)
    trgVerbas.Refresh(0)

End Sub

Private Sub Limpa_form()

    Dim locCancel As Short

    Try

        mskcdTipoMedia.Text = 0
        mskcdTipoMedia.Description = "Todos os Tipos de Média"
        sbbButtonBar.Buttons.Item(("Imprime")).Enabled = False
        mskcdTipoMedia.Enabled = True
        chkSomenteProgramacao.Visible = False
        trgVerbas.Enabled = False

        chkSomenteProgramacao.Value = 0

        ' locCancel comes back from the type-combo loader and becomes the selected index.
        cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, locCancel, False)

        cboTpCalculo.ListIndex = locCancel

        cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, glbDtRef)
        ' The sequence combo is loaded and then emptied at once, so after a clear no sequence is
        ' listed until a type or ATÉ date is chosen.
        cboSqCalculo.Clear()

        ' Discards every verba entered; IncluiNovaLinha then restores the single blank row.
        ReDim locVerbas(0)

        IncluiNovaLinha()

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Sub mskcdTipoMedia_Leave()

    Try

        If Not supValidaCampo(mskcdTipoMedia) Then Exit Sub

        ' The "all types" path enables printing and locks the field but leaves the grid's Enabled
        ' state unchanged, so after Limpa_form the grid stays disabled.
        If mskcdTipoMedia.Text = "" Or mskcdTipoMedia.Text = "0" Then
            mskcdTipoMedia.Text = 0
            mskcdTipoMedia.Description = "Todos os Tipos de Média"
            sbbButtonBar.Buttons.Item(("Imprime")).Enabled = True
            mskcdTipoMedia.Enabled = False
            Exit Sub
        End If

        ' CLng(Val()) keeps the code numeric in the SQL text; non-numeric text becomes 0.
        glbSQL = "SELECT * FROM TipoMedia WHERE cdTipoMedia = " & CLng(Val(mskcdTipoMedia.Text))
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

        ' EOF means the code is not in TipoMedia; focus goes back to the field and printing stays
        ' as it was.
        If glbSnapShot.EOF Then
            supSMsgBox("Tipo de Média não cadastrado.", 48)
            supVoltaCampo(mskcdTipoMedia)
            Exit Sub
        End If

        mskcdTipoMedia.Description = glbSnapShot("dsTipoMedia").Value
        sbbButtonBar.Buttons.Item(("Imprime")).Enabled = True

        glbSnapShot.Close()

        ' A valid code locks the field and opens the grid, so verbas are entered against a fixed
        ' average type.
        mskcdTipoMedia.Enabled = False
        trgVerbas.Enabled = True

        supVoltaCampo(trgVerbas)

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

    Sub mskDtAte_Change()

        Try

            locDt = -1

            ' A month-only mask is completed with "01/" before the date test, because IsDate6
            ' needs a day.
            If mskDtAte.Mask = "MM/YYYY" Then
                If Not IsDate6("01/" & mskDtAte.FormattedText) Then
                    locDt = 0
                    Exit Sub
                End If
            End If

            If mskDtAte.Mask = "" Then
                locDt = 0
                Exit Sub
            End If

            If locDt = -1 Then

                ' The old sequences are cleared before reloading so an invalid pick from the
                ' previous month cannot remain selected.
                cboSqCalculo.ListIndex = -1

                cboSqCalculo.Clear()

                ' The explicit refresh runs only in the desktop environment.
                If supAmbienteDesktop() Then
                    CObj(cboSqCalculo).Refresh()
                End If

                ' Without a chosen calculation type the sequence list stays empty.
                If cboTpCalculo.ListIndex = -1 Then Exit Sub

                cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
                cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtAte.FormattedText)

                If supAmbienteDesktop() Then
                    CObj(cboSqCalculo).Refresh()
                End If

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

Sub trgVerbas_CellChange()

    Try

        supTGCellChange(trgVerbas)

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Sub trgVerbas_Click()

    Try

        ' Clicking the description column moves the cursor to the code column, the one that is
        ' validated.
        If trgVerbas.ColumnIndex = 2 Then
            trgVerbas.ColumnIndex = 1
        End If

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Sub trgVerbas_ButtonClick()

    Try

        glbTituloConsulta = "Verbas de Média"
        glbNomeTabela = "Verba"
        ' The @ before dsVerba is part of the field spec passed to supConsultaTabela.
        glbCampo = "[cdVerba] @[dsVerba] [tpCategoria] [tpReferencia]"
        glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
        glbTamanhoColunas = "7 47 4 4"
        glbRetorno = "cdVerba"

        glbSQL = "SELECT Verba.cdVerba,dsVerba,tpCategoria,Verba.tpReferencia FROM Verba,TipoMediaIncidencia "
        glbSQL = glbSQL + " where Verba.cdVerba = TipoMediaIncidencia.cdVerba"
        ' A type code above 0 limits the list to verbas linked to that type; with 0 every verba
        ' having any incidence is listed.
        If Val(mskcdTipoMedia.Text) > 0 Then
            glbSQL = glbSQL + " and cdTipoMedia =" & CLng(Val(mskcdTipoMedia.Text))
        End If
        ' GROUP BY makes each verba appear once even when several average types reference it.
        glbSQL = glbSQL + " GROUP BY Verba.cdVerba , dsVerba, tpCategoria, Verba.tpReferencia "
        glbSQL = glbSQL + " ORDER BY dsVerba"

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then

            supTGItemSelect(trgVerbas)
            SendKeys("{TAB}", False)

            ' Cleared so a later lookup does not reuse this selection.
            glbItemSelect = VB6VariantMethods.Null6

        End If

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Sub trgVerbas_ColumnChange()

    Try

        ' Nothing is redirected while the array holds no rows.
        If UBound6(locVerbas, 1) = 0 Then Exit Sub

        If trgVerbas.ColumnIndex = 3 Then
            trgVerbas.ColumnIndex = 2
        End If

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbas.Fetch

    Try

        ' Row is used directly as the array index, so grid row 1 reads element 1; element 0 is
        ' never fetched.
        Select Case col

            Case 1 ' Código
                Value = Trim(locVerbas(Row).campo1)
            Case 2 ' Descrição
                Value = locVerbas(Row).campo2

        End Select

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

    Sub trgVerbas_Enter()

        Try

            supTGGotFocus(trgVerbas)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

Sub trgVerbas_RowInsert(ByVal Row As Integer)

    Try

        IncluiNovaLinha()

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Sub trgVerbas_RowDelete(ByVal Row As Integer)

    Try

        excluilinha()

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate

    Dim I As Short

    Try

        Select Case col

            Case 1 ' Código

                ' A blank cell is stored as-is; a code of 0 clears the description but is also
                ' stored.
                If Trim(Value) <> "" Then

                    ' CShort on non-numeric text raises an error, which ends up in supTrataErro.
                    If CShort(Value) <> 0 Then
                        ' Executa o Ajuda para consultar o cdVerba.
                        glbSQL = Procuraverba(Trim(Str6(CShort(Value))), "")

                        ' Verifica se cdVerba cadastrada no Banco de dados
                        If glbSQL = "" Then
                            supSMsgBox("Verba não cadastrada.", 48)
                            locVerbas(Row).campo2 = ""
                            trgVerbas.Refresh(0)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Verifica se Verba ja informada
                        For I = 1 To UBound6(locVerbas, 1)
                            ' Compares the code formatted with "0" (so "007" becomes "7") against
                            ' every other row, skipping the row being edited.
                            If locVerbas(I).campo1 = Format6(Value, "0", 0, 0) And I <> Row Then
                                supSMsgBox("Verba já informada!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next I

                        ' Verifica se Verba cadastrada para Tipo de Média
                        locVerbas(Row).campo2 = ""
                        glbSQL = "Select dsVerba from Verba,TipoMediaIncidencia"
                        glbSQL = glbSQL + " where TipoMediaIncidencia.cdVerba = " & CShort(Value)
                        glbSQL = glbSQL + " and Verba.cdVerba = TipoMediaIncidencia.cdVerba"
                        ' The same type filter as the lookup applies, so a verba valid for one
                        ' average type is refused under another.
                        If Val(mskcdTipoMedia.Text) > 0 Then
                            glbSQL = glbSQL + " and cdTipoMedia =" & CLng(Val(mskcdTipoMedia.Text))
                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

                        ' Only the first matching row's description is used; no match leaves
                        ' campo2 empty, which triggers the rejection below.
                        If Not glbSnapShot.EOF Then
                            locVerbas(Row).campo2 = glbSnapShot("dsVerba").Value
                        End If

                        glbSnapShot.Close()

                        If locVerbas(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada para Média!", 48)
                            locVerbas(Row).campo2 = ""
                            trgVerbas.Refresh(0)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        locVerbas(Row).campo2 = ""
                    End If
                End If

                ' The code is stored only after all checks pass; rejected codes set Cancel and
                ' leave campo1 unchanged.
                locVerbas(Row).campo1 = Value

        End Select

        trgVerbas.Refresh(0)

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

    ' funcao de inicialização da classe
    ' ---------------------------------
    Public Sub New(ByVal parForm As SUControls.ISUForm)

        ' construtor básico, temos ao menos que fazer esta chamada
        MyBase.New(parForm)

    End Sub

End Class
