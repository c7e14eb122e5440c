' Maintains comparison ranges: a header row in FaixaCalculo holding code, description, floor,
' ceiling and type, plus its ordered intervals in IntervaloFaixa. A code is typed, picked from the
' lookup or reached with the navigation buttons, and Le_RegFaixaCalculo loads header and intervals
' into the in-memory grid glfGrid. It reads the live tables when the reference month equals the
' payroll month and the history tables otherwise. Intervals are edited through the mask fields and
' committed to the grid by cboSinal_Leave, after which Remonta_De recomputes every row's start
' value. sbbButtonBar_Grava writes the header and replaces every interval in one transaction.
' Form_Load must run before the other handlers, because it fills the combos whose positions the
' type mapping relies on, sets locLimite and creates glfGrid.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SUControls
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUConstantes
Imports Torravo.GP.Utils

''' <summary>
''' Controller for the comparison-range form; each Public WithEvents field is a control of the form
''' passed to the constructor, and the handlers below read and set their Text, ListIndex and Enabled
''' directly.
''' </summary>
Public Class clrFaixaCalculo
    Inherits SUControlador

    Public WithEvents cboSinal As SUControls.ISUComboBox
    Public WithEvents mskVlFinalIntervalo As SUControls.ISUMask
    Public WithEvents mskPcIntervalo As SUControls.ISUMask
    Public WithEvents mskVlIntervalo As SUControls.ISUMask
    Public WithEvents grdRegistros As SUControls.ISUGrid
    Public WithEvents cboTpFaixa As SUControls.ISUComboBox
    Public WithEvents mskcdFaixaCalculo As SUControls.ISUMask
    Public WithEvents txtdsFaixa As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdFaixaCalculoAnterior As SUControls.ISUCommandButton
    Public WithEvents mskVlPiso As SUControls.ISUMask
    Public WithEvents mskVlTeto As SUControls.ISUMask
    Public WithEvents cmdPrimeiroFaixaCalculo As SUControls.ISUCommandButton
    Public WithEvents cmdProximoFaixaCalculo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoFaixaCalculo As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiraFaixaComparacao As SUControls.ISUCommandButton
    Public WithEvents cmdFaixaComparacaoProxima As SUControls.ISUCommandButton
    Public WithEvents cmdFaixaComparacaoAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdUltimaFaixaComparacao As SUControls.ISUCommandButton
    Public WithEvents mskDtReferencia As SUControls.ISUMask

    ''' <summary>
    ''' The form is handed to SUControlador; it is later reached as Form, for example in
    ''' supLimpaForm(Form) and Form.ActiveControl6.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region " Código do usuário"

    ''' <summary>
    ''' Set True only by grdRegistros_DblClick once a grid row has been copied into the edit fields;
    ''' cboSinal_Leave writes the fields back into the current row only while it is True, then
    ''' resets it.
    ''' </summary>
    Private locAlterou As Short
    ''' <summary>
    ''' Reset to 0 each time a range is loaded by Le_RegFaixaCalculo.
    ''' </summary>
    Private locNrsegmento As Short
    ''' <summary>
    ''' True while an existing grid row is being edited and False while a new interval is being
    ''' typed; cboSinal_Leave uses it to choose between inserting through Posiciona_No_Grid and
    ''' checking the edited row against its neighbours.
    ''' </summary>
    Private locSelecionou As Short
    ''' <summary>
    ''' Upper bound for range codes, 9999 or 999 depending on the main window caption; sequencia
    ''' only counts codes below it, and Le_RegFaixaCalculo refuses new codes above it and disables
    ''' deletion for existing codes above it.
    ''' </summary>
    Private locLimite As Short
    ''' <summary>
    ''' Cached result of RecuperarUltimaFaixaDeCalculo; the default Date value means the history
    ''' table has not been queried yet.
    ''' </summary>
    Private ultimaDataFaixaCalculo As Date

#Region " Low-Level "

    ''' <summary>
    ''' Builds a field of pTamanho blanks and writes PPalavra into it on the left ("E"), centred
    ''' ("C") or on the right ("D"); any other direction leaves the field blank. The Mid statement
    ''' overwrites in place and never lengthens the result, so the field width is kept.
    ''' </summary>
    Private Function Alinha(ByVal PPalavra As String, ByVal pTamanho As Short, ByVal PDirecao As String) As String

        Dim locAux As Short

        ' Start from a blank field of the requested width so the Mid assignments below only
        ' replace characters.
        Alinha = String6(pTamanho, " ")

        Select Case PDirecao
            Case "E" : Mid(Alinha, 1) = PPalavra
            ' Centre start is half the free space plus one: width 5 and a one-character word give
            ' (5 - 1) / 2 + 1 = 3, so the result is two blanks, the word, two blanks; a computed
            ' start of 0 is moved to 1.
            Case "C" : locAux = ((pTamanho - Len6(PPalavra)) / 2) + 1 : If locAux = 0 Then locAux = 1
                Mid(Alinha, locAux) = PPalavra
            ' Right start keeps the word's last character in the last column: width 6 and "12"
            ' give 6 - (2 - 1) = 5, so the word fills columns 5 and 6 after four blanks.
            Case "D" : locAux = (Len6(Alinha) - (Len6(PPalavra) - 1)) : If locAux = 0 Then locAux = 1
                Mid(Alinha, locAux) = PPalavra
        End Select

    End Function

#End Region

#Region " cboSinal "

    ''' <summary>
    ''' Leaving the sign combo is the commit point for an interval: it checks the entry, then either
    ''' inserts a new row or updates the row loaded by a double-click, clears the entry fields and
    ''' rebuilds the start column.
    ''' </summary>
    Public Sub cboSinal_Leave()

        Try

            If Not SULibrary.supValidaCampo(cboSinal) Then Exit Sub

            ' An interval needs an end value; without it focus goes back to that field and nothing
            ' reaches the grid.
            If Trim(mskVlFinalIntervalo.Text) = "" Then
                SULibrary.supSMsgBox("Valor inválido para o intervalo.", MSG_CRITICAL)
                SULibrary.supVoltaCampo(mskVlFinalIntervalo)
                Exit Sub
            End If

            ' A sign is demanded only when both percentage and amount differ from their zero
            ' renderings; if either is zero, any sign text, including none, is accepted.
            If mskPcIntervalo.Text <> "0,0000" And mskVlIntervalo.Text <> "0,00" Then
                If cboSinal.Text <> "+" And cboSinal.Text <> "-" Then
                    SULibrary.supSMsgBox("Este campo tem conteúdo obrigatório.", MSG_CRITICAL)
                    SULibrary.supVoltaCampo(cboSinal)
                    Exit Sub
                End If
            End If

            ' New-entry path: Posiciona_No_Grid inserts the row in sorted position, or returns
            ' False when it finds the same end value on an existing row, which is reported as a
            ' duplicate.
            If Not locSelecionou Then
                If Not Posiciona_No_Grid() Then
                    SULibrary.supSMsgBox("Valor da Base de Cálculo já cadastrado.", MSG_CRITICAL)
                    SULibrary.supVoltaCampo(mskVlFinalIntervalo)
                    Exit Sub
                End If
            Else

                ' Edit path: the grid cursor sits on the edited row, and its new end value must
                ' fall between the previous row's end and the next row's end.
                Dim VlFinalAnterior As Double

                ' Index 1 is treated as the first row here, so its lower bound is 0.
                If glfGrid.Dados.Index = 1 Then
                    VlFinalAnterior = 0
                Else
                    ' Step back to read the neighbour and forward again so the cursor returns to
                    ' the edited row, which the writes below target.
                    glfGrid.Dados.MovePrevious()
                    VlFinalAnterior = glfGrid.Dados.FieldByName("VlFinalIntervalo").AsCurrency
                    glfGrid.Dados.MoveNext()
                End If

                ' Only a value strictly below the previous end is refused; an equal value passes
                ' this test.
                If Val(mskVlFinalIntervalo.Text) < VlFinalAnterior Then
                    SULibrary.supSMsgBox("O Valor da Base de Cálculo deve ser Maior do que o Valor da Base de Cálculo anterior = " & VlFinalAnterior & ".", MSG_CRITICAL)
                    SULibrary.supVoltaCampo(mskVlFinalIntervalo)
                    Exit Sub
                End If

                ' When this test finds a following row, the new value must be strictly below that
                ' row's end; the cursor is moved there and back in the same way as above.
                If glfGrid.Dados.Index + 1 < glfGrid.Dados.Count Then
                    glfGrid.Dados.MoveNext()
                    VlFinalAnterior = glfGrid.Dados.FieldByName("VlFinalIntervalo").AsCurrency
                    glfGrid.Dados.MovePrevious()

                    If Val(mskVlFinalIntervalo.Text) >= VlFinalAnterior Then
                        SULibrary.supSMsgBox("O Valor da Base de Cálculo dever ser Menor do que o Valor da Base de Cálculo posterior = " & VlFinalAnterior & ".", MSG_CRITICAL)
                        SULibrary.supVoltaCampo(mskVlFinalIntervalo)
                        Exit Sub
                    End If
                End If

            End If

            ' Only a row loaded by double-click is overwritten; a new row was already filled by
            ' Posiciona_No_Grid, so locAlterou stays False on that path.
            If locAlterou Then

                locAlterou = False

                ' Values are formatted to two and four decimals before being stored as currency,
                ' matching the column masks set in InicializaGrid.
                glfGrid.Dados.FieldByName("VlFinalIntervalo").AsCurrency = Format6(mskVlFinalIntervalo.Text, "#######0.00", 0, 0)
                glfGrid.Dados.FieldByName("PcIntervalo").AsCurrency = Format6(mskPcIntervalo.Text, "##0.0000", 0, 0)
                glfGrid.Dados.FieldByName("VlIntervalo").AsCurrency = Format6(mskVlIntervalo.Text, "#######0.00", 0, 0)
                glfGrid.Dados.FieldByName("TpOperacao").AsString = cboSinal.Text
                ' The grid was disabled during the edit by grdRegistros_DblClick so the cursor
                ' could not move away from the row being changed.
                grdRegistros.Enabled = True

            End If

            ' Entry fields are emptied and focus returns to the end value so the next interval can
            ' be typed at once.
            mskVlFinalIntervalo.Clear()
            mskPcIntervalo.Clear()
            mskVlIntervalo.Clear()

            SULibrary.supVoltaCampo(mskVlFinalIntervalo)

            ' Every start value depends on the previous row's end, so any insert or change
            ' requires the whole column to be recomputed.
            Remonta_De()

            ' Reset so the next entry is treated as a new interval.
            cboSinal.ListIndex = -1
            locSelecionou = False

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " cboTpFaixa "

    ''' <summary>
    ''' Maps the combo position to the stored type code; the order must match the AddItem calls in
    ''' Form_Load and is the inverse of the Select Case in Le_RegFaixaCalculo. Example: position 7
    ''' ("Tabela Progressiva") gives "5". Any other position, including -1, gives "V".
    ''' </summary>
    Private Function ObterTpFaixa() As String


        If cboTpFaixa.ListIndex = 0 Then
            ObterTpFaixa = "C"
        ElseIf cboTpFaixa.ListIndex = 1 Then
            ObterTpFaixa = "P"
        ElseIf cboTpFaixa.ListIndex = 2 Then
            ObterTpFaixa = "V"
        ElseIf cboTpFaixa.ListIndex = 3 Then
            ObterTpFaixa = "1"
        ElseIf cboTpFaixa.ListIndex = 4 Then
            ObterTpFaixa = "3"
        ElseIf cboTpFaixa.ListIndex = 5 Then
            ObterTpFaixa = "4"
        ElseIf cboTpFaixa.ListIndex = 6 Then
            ObterTpFaixa = "2"
        ElseIf cboTpFaixa.ListIndex = 7 Then
            ObterTpFaixa = "5"
        Else
            ObterTpFaixa = "V"
        End If


    End Function

    ''' <summary>
    ''' On leaving the type combo, it applies the floor and ceiling lock for the chosen type and
    ''' checks the extra rule for position 7.
    ''' </summary>
    Public Sub cboTpFaixa_Leave()

        Try

            If Not SULibrary.supValidaCampo(cboTpFaixa) Then Exit Sub
            If Not SULibrary.supCampoPreenchido(cboTpFaixa) Then Exit Sub

            ' Runs before the checks below so the floor and ceiling fields already reflect the
            ' selection when an error message appears.
            DesabilitarCamposProgressaoFeixa(cboTpFaixa.ListIndex)

            ' Position 7 is refused with a message when VerbaEstaParametrizadaFundoPrevidencia
            ' finds no matching verba for this code; focus returns to the combo but the selection
            ' itself is not changed here.
            If cboTpFaixa.ListIndex = 7 And Not VerbaEstaParametrizadaFundoPrevidencia() Then
                SULibrary.supSMsgBox("Não é possível selecionar a opção 'Tabela Progressiva' caso hajam verbas usando esta faixa. A verba não está parametrizada no Fundo de Previdência.", MSG_CRITICAL)
                SULibrary.supVoltaCampo(cboTpFaixa)
            End If


            If cboTpFaixa.ListIndex = -1 Then
                SULibrary.supSMsgBox("Este campo tem conteúdo obrigatório.", MSG_CRITICAL)
                SULibrary.supVoltaCampo(cboTpFaixa)
                Exit Sub
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "grdRegistros "

    ''' <summary>
    ''' Removes the selected row from the in-memory data only; the database still holds it until
    ''' sbbButtonBar_Grava replaces all intervals of the range.
    ''' </summary>
    Public Sub grdRegistros_RowDelete(ByVal Row As Integer)

        Try

            ' Move the data cursor to the grid's selected row first, otherwise Delete would remove
            ' whichever row the cursor happened to be on.
            glfGrid.Dados.Index = grdRegistros.RowIndex
            glfGrid.Dados.Delete()
            glfGrid.Atualiza()
            ' Rows after the deleted one now follow a different predecessor, so the start values
            ' are recomputed.
            Remonta_De()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the data cursor on the same row as the grid selection, so a double-click or delete
    ''' acts on the row the user sees.
    ''' </summary>
    Public Sub grdRegistros_RowChange()

        Try


            glfGrid.Dados.Index = grdRegistros.RowIndex

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " mskcdFaixaCalculo "

    ''' <summary>
    ''' Opens the generic lookup over FaixaCalculo and, when a code is picked, loads that range.
    ''' </summary>
    Public Sub mskcdFaixaCalculo_ButtonClick()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The lookup is configured through these globals, which must be set before
            ' supConsultaTabela runs: title, table, column headings, displayed fields, returned
            ' column and the query, ordered by description.
            glbTituloConsulta = "Faixa de Comparação"
            glbNomeTabela = "FaixaCalculo"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[CdFaixa] [DsFaixa]"
            glbRetorno = "CdFaixa"
            glbSQL = "SELECT * FROM FaixaCalculo ORDER BY dsFaixa"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect after the lookup means nothing was picked, so the current
            ' code is left as it was.
            If glbItemSelect <> "" Then
                mskcdFaixaCalculo.Text = glbItemSelect
            Else

                SULibrary.supVoltaCampo(mskcdFaixaCalculo)

                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub

            End If


            If mskcdFaixaCalculo.Text <> "" Then

                Le_RegFaixaCalculo()

                SULibrary.supVoltaCampo(txtdsFaixa)

            Else

                SULibrary.supVoltaCampo(mskcdFaixaCalculo)

            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " Rotinas do Button Bar "

    ''' <summary>
    ''' Deletes the range and all its intervals after several guards: no formula base may use it,
    ''' the eSocial payroll check must pass, the user must confirm and must be authorised.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo ErrorHandler

        ' A row in BaseFormula pointing to this code blocks deletion, since removing the range
        ' would leave that formula base without its range.
        If procuraFaixaCalculoBase(mskcdFaixaCalculo.Text) = USCON_TRUE Then
            SULibrary.supSMsgBox("Existe Base de Fórmula cadastrada com esta Faixa de Comparação.", MSG_CRITICAL)
            SULibrary.supVoltaCampo(txtdsFaixa)
            Exit Sub
        End If

        ' When this check returns True, the deletion is abandoned and only the mouse pointer is
        ' reset here.
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Screen6.MousePointer = 0
            Exit Sub
        End If


        If SULibrary.supFMsgBox("Será excluído a Faixa de Comparação e seus Intervalos, confirma", MSG_QUESTION, 0) = MsgBoxResult.Yes Then

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Authorisation is checked only after confirmation; a refusal leaves the form
            ' unchanged.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, ACAO_EXCLUI) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Both deletes and their log entries run between supBeginTrans and supCommitTrans; a
            ' failing statement jumps to ErrorHandler before the commit.
            supBeginTrans()

            Dim stbSQL As String

            ' Val turns the code text into a number, so only digits reach the statement.
            stbSQL = "DELETE FROM FaixaCalculo WHERE cdFaixa = " & Val(mskcdFaixaCalculo.Text)
            If Not supCreateRecordset(stbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDO.TipoSnapShot, glbPlataforma) Then
                GoTo ErrorHandler
            End If

            eSocial_LogParametrosCalculo_Grava("Faixa de Comparação", "EXC FAIXACALCULO - CdFaixa:" & Val(mskcdFaixaCalculo.Text))

            stbSQL = "DELETE FROM IntervaloFaixa WHERE cdFaixa = " & Val(mskcdFaixaCalculo.Text)
            If Not supCreateRecordset(stbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDO.TipoSnapShot, glbPlataforma) Then
                GoTo ErrorHandler
            End If

            eSocial_LogParametrosCalculo_Grava("Faixa de Comparação", "EXC INTERVALOFAIXA - CdFaixa:" & Val(mskcdFaixaCalculo.Text))

            supLogAtualizacao(sbbButtonBar.Menu, "EXC FAIXACALCULO - cdFaixa:" & mskcdFaixaCalculo.Text)

            supCommitTrans()

            ' After a successful delete the whole form is cleared.
            Call supLimpaForm(Form)

        Else
            SULibrary.supVoltaCampo(txtdsFaixa)
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault


        Exit Sub

' supVerificaErro picks the reaction: SUErroResume retries the failing statement,
' SUErroLimpaFormulario clears the form, and any other result simply leaves the routine.
ErrorHandler:
        Screen6.MousePointer = MousePointerConstants.vbDefault

        Select Case SULibrary.supVerificaErro(Err)
            Case SUErroResume
                Resume
            Case SUErroLimpaFormulario
                Call supLimpaForm(Form)
        End Select

    End Sub

    ''' <summary>
    ''' Moves to the nearest lower code: the query lists codes below the current one in descending
    ''' order, so the first row is the target. Example: with codes 3, 5 and 8 and current 8, the
    ''' rows are 5 and 3, and the cursor ends on 5.
    ''' </summary>
    Public Sub cmdFaixaCalculoAnterior_Click()

        Dim SARecordset As DAORecordset

        Try

            ' The button is disabled while the query runs and re-enabled on each exit path below,
            ' so repeated clicks cannot start overlapping loads.
            cmdFaixaCalculoAnterior.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Dim locCdFaixa As Short

            locCdFaixa = Val(mskcdFaixaCalculo.Text)

            Dim stbSQL As String

            stbSQL = "SELECT * FROM FaixaCalculo WHERE CdFaixa < " & Val(mskcdFaixaCalculo.Text) & " ORDER BY CdFaixa DESC"

            If Not supCreateRecordset(stbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.RDO.TipoForwardOnly, glbPlataforma, SARecordset) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdFaixaCalculoAnterior.Enabled = True
                Exit Sub
            End If

            ' No lower code exists, so the current range stays on screen.
            If SARecordset.EOF Then
                cmdFaixaCalculoAnterior.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' With an empty code the cursor goes to the last row; otherwise it steps back, and the
            ' BOF test below returns it to the first row when that runs off the start.
            If mskcdFaixaCalculo.Text = "" Then
                SARecordset.MoveLast(0)
            Else
                SARecordset.MovePrevious()
            End If

            If SARecordset.BOF Then
                SARecordset.MoveFirst()
            End If

            ' Assigning the code and then calling Le_RegFaixaCalculo is the same load path used by
            ' typing a code.
            mskcdFaixaCalculo.Text = SARecordset("cdFaixa").Value

            SARecordset.Close()

            Le_RegFaixaCalculo()

            sbbButtonBar.Buttons(ACAO_LIMPA).Enabled = True

            ' After navigation the code is locked and editing starts at the description.
            mskcdFaixaCalculo.Enabled = False
            SULibrary.supVoltaCampo(txtdsFaixa)

            cmdFaixaCalculoAnterior.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Saves the range: validates the header, inserts or updates FaixaCalculo, then deletes every
    ''' IntervaloFaixa row of the code and inserts the grid rows again, all inside one transaction,
    ''' and finally clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim locrdoFaixaCalculo As DAORecordset
        Dim locnrIntervalo As Short
        Dim stbSQL As String
        Dim logHistorico As String

        Dim locTpFaixa As String

        locTpFaixa = ""
        logHistorico = ""

        On Error GoTo ErrorHandler

        If Trim(txtdsFaixa.Text) = "" Then
            SULibrary.supSMsgBox("Este campo tem conteúdo obrigatório.", MSG_CRITICAL)
            SULibrary.supVoltaCampo(txtdsFaixa)
            Exit Sub
        End If

        ' A range with no intervals is not saved.
        If glfGrid.Dados.Count = 0 Then
            SULibrary.supSMsgBox("Não existe Intervalo de Faixa para inclusão.", MSG_CRITICAL)
            SULibrary.supVoltaCampo(mskVlFinalIntervalo)
            Exit Sub
        End If

        If cboTpFaixa.ListIndex = -1 Then
            SULibrary.supSMsgBox("Este campo tem conteúdo obrigatório.", MSG_CRITICAL)
            SULibrary.supVoltaCampo(cboTpFaixa)
            Exit Sub
        End If

        ' Floor and ceiling are compared only when both differ from zero, and the floor must then
        ' be strictly lower.
        If mskVlPiso.FormattedText <> "0,00" Then
            If mskVlTeto.FormattedText <> "0,00" Then
                If Val(mskVlPiso.Text) >= Val(mskVlTeto.Text) Then
                    SULibrary.supSMsgBox("Valor do Piso deve ser Menor do que o Valor do Teto.", MSG_CRITICAL)
                    SULibrary.supVoltaCampo(mskVlPiso)
                    Exit Sub
                End If
            End If
        End If

        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' Empty fields get defaults so the concatenated SQL below always has a value in each
        ' position.
        If txtdsFaixa.Text = "" Then
            txtdsFaixa.Text = " "
        End If
        If mskVlPiso.Text = "" Then
            mskVlPiso.Text = "0"
        End If
        If mskVlTeto.Text = "" Then
            mskVlTeto.Text = "0"
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, ACAO_GRAVA) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' This lookup runs before the transaction and decides between INSERT and UPDATE.
        stbSQL = "SELECT * FROM FaixaCalculo WHERE cdFaixa = " & Val(mskcdFaixaCalculo.Text)
        If Not supCreateRecordset(stbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.RDO.TipoForwardOnly, glbPlataforma, locrdoFaixaCalculo) Then
            GoTo ErrorHandler
        End If

        Call supBeginTrans()

        ' The type code comes from the combo position through ObterTpFaixa.
        locTpFaixa = ObterTpFaixa()

        If locrdoFaixaCalculo.EOF Then

            stbSQL = "INSERT INTO FaixaCalculo ("

            stbSQL = stbSQL & "cdFaixa, "
            stbSQL = stbSQL & "dsFaixa, "
            stbSQL = stbSQL & "VlPiso, "
            stbSQL = stbSQL & "vlTeto, "
            stbSQL = stbSQL & "tpFaixa) "

            stbSQL = stbSQL & "VALUES ("

            stbSQL = stbSQL & mskcdFaixaCalculo.Text
            ' Text values are wrapped in double quotes (Chr(34)) after supDuplicaAspas doubles any
            ' embedded quote; numbers go through supConverteNumeroFormatoAmericano so the decimal
            ' separator suits SQL.
            stbSQL = stbSQL & ", " & Chr(34) & supDuplicaAspas(txtdsFaixa.Text) & Chr(34)
            stbSQL = stbSQL & ", " & supConverteNumeroFormatoAmericano(mskVlPiso.Text)
            stbSQL = stbSQL & ", " & supConverteNumeroFormatoAmericano(mskVlTeto.Text)
            stbSQL = stbSQL & ", " & Chr(34) & supDuplicaAspas(locTpFaixa) & Chr(34)

            stbSQL = stbSQL & ")"

            If Not supCreateRecordset(stbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.RDO.TipoSnapShot, glbPlataforma) Then
                GoTo ErrorHandler
            End If

            supLogAtualizacao(sbbButtonBar.Menu, "INC FAIXACALCULO - cdFaixa:" & mskcdFaixaCalculo.Text)
            eSocial_LogParametrosCalculo_Grava("Faixa de Comparação", "INC FAIXACALCULO - CdFaixa:" & Val(mskcdFaixaCalculo.Text))

        Else

            stbSQL = "UPDATE FaixaCalculo SET "
            ' The UPDATE also sets cdFaixa to the same code that the WHERE clause selects.
            stbSQL = stbSQL & "cdFaixa = " & mskcdFaixaCalculo.Text
            stbSQL = stbSQL & ", dsFaixa = " & Chr(34) & supDuplicaAspas(txtdsFaixa.Text) & Chr(34)
            stbSQL = stbSQL & ", VlPiso = " & supConverteNumeroFormatoAmericano(mskVlPiso.Text)
            stbSQL = stbSQL & ", vlTeto = " & supConverteNumeroFormatoAmericano(mskVlTeto.Text)
            stbSQL = stbSQL & ", tpFaixa = " & Chr(34) & supDuplicaAspas(locTpFaixa) & Chr(34)
            stbSQL = stbSQL & " WHERE "
            stbSQL = stbSQL & "CdFaixa = " & Val(mskcdFaixaCalculo.Text)

            If Not supCreateRecordset(stbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.RDO.TipoSnapShot, glbPlataforma) Then
                GoTo ErrorHandler
            End If
            supLogAtualizacao(sbbButtonBar.Menu, "ALT FAIXACALCULO - cdFaixa:" & mskcdFaixaCalculo.Text)
            eSocial_LogParametrosCalculo_Grava("Faixa de Comparação", "ALT INTERVALOFAIXA - CdFaixa:" & Val(mskcdFaixaCalculo.Text) & " dsFaixa : " & txtdsFaixa.Text & " VlPiso :" & mskVlPiso.Text & " vlTeto :" & mskVlTeto.Text & " tpFaixa : " & locTpFaixa)
        End If

        ' Intervals are replaced as a whole: deleting first means rows removed from the grid
        ' disappear from the table, and the inserts below recreate the remaining rows.
        stbSQL = "DELETE FROM IntervaloFaixa WHERE cdFaixa = " & Val(mskcdFaixaCalculo.Text)
        If Not supCreateRecordset(stbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.RDO.TipoSnapShot, glbPlataforma) Then
            GoTo ErrorHandler
        End If

        eSocial_LogParametrosCalculo_Grava("Faixa de Comparação", "EXC INTERVALOFAIXA - CdFaixa:" & Val(mskcdFaixaCalculo.Text))

        ' Rows are walked from the first, in the order kept by OrderBy("VlFinalIntervalo"), so
        ' ascending end values receive rising sqIntervalo numbers taken from the grid index.
        glfGrid.Dados.MoveFirst()

        While Not glfGrid.Dados.EOF

            locnrIntervalo = CType(glfGrid.Dados.Index, Short)

            ' The log text is built alongside the SQL with the same field values, one log entry
            ' per inserted row.
            logHistorico = "INC INTERVALOFAIXA - CdFaixa:" & Val(mskcdFaixaCalculo.Text)

            stbSQL = "INSERT INTO IntervaloFaixa ("
            stbSQL = stbSQL & "cdFaixa, "
            stbSQL = stbSQL & "sqIntervalo, "
            stbSQL = stbSQL & "VlFinalIntervalo, "
            stbSQL = stbSQL & "PcIntervalo, "
            stbSQL = stbSQL & "VlIntervalo, "
            stbSQL = stbSQL & "TpOperacao) "
            stbSQL = stbSQL & "VALUES ("
            stbSQL = stbSQL & mskcdFaixaCalculo.Text
            stbSQL = stbSQL & ", " & locnrIntervalo
            logHistorico = logHistorico & " sqIntervalo : " & locnrIntervalo
            stbSQL = stbSQL & ", " & supConverteNumeroFormatoAmericano(glfGrid.Dados.FieldByName("VlFinalIntervalo").AsString)
            logHistorico = logHistorico & " VlFinalIntervalo : " & glfGrid.Dados.FieldByName("VlFinalIntervalo").AsString
            stbSQL = stbSQL & ", " & supConverteNumeroFormatoAmericano(glfGrid.Dados.FieldByName("PcIntervalo").AsString)
            logHistorico = logHistorico & " PcIntervalo : " & glfGrid.Dados.FieldByName("PcIntervalo").AsString
            stbSQL = stbSQL & ", " & supConverteNumeroFormatoAmericano(glfGrid.Dados.FieldByName("VlIntervalo").AsString)
            logHistorico = logHistorico & " VlIntervalo : " & glfGrid.Dados.FieldByName("VlIntervalo").AsString
            stbSQL = stbSQL & ", " & Chr(34) & supDuplicaAspas(glfGrid.Dados.FieldByName("TpOperacao").AsString) & Chr(34)
            logHistorico = logHistorico & " TpOperacao : " & glfGrid.Dados.FieldByName("TpOperacao").AsString
            stbSQL = stbSQL & ")"


            If Not supCreateRecordset(stbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.RDO.TipoSnapShot, glbPlataforma) Then
                GoTo ErrorHandler
            End If

            Call eSocial_LogParametrosCalculo_Grava("Faixa de Comparação", logHistorico)

            glfGrid.Dados.MoveNext()

        End While

        ' Commit only after the header and every interval succeeded; any failure has already
        ' jumped to ErrorHandler.
        Call supCommitTrans()

        Call supLimpaForm(Form)

        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

' Same reaction table as in sbbButtonBar_Exclui, applied to any failing statement of the save.
ErrorHandler:

        Screen6.MousePointer = MousePointerConstants.vbDefault

        Select Case SULibrary.supVerificaErro(Err)
            Case SUErroResume
                Resume
            Case SUErroLimpaFormulario
                Call supLimpaForm(Form)
                Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Prints every range with its intervals: a header line each time cdFaixa differs from the
    ''' previous row, then one detail line per interval. Rows of one range are grouped only as far
    ''' as the join returns them next to each other.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim SARecordset As DAORecordset

        Try

            Dim nrFaixaCalculo As Short
            ' 0 means no range has been printed yet; it also decides whether a blank separator
            ' line is needed.
            nrFaixaCalculo = 0

            If Not supCreateRecordset("SELECT FaixaCalculo.dsFaixa, FaixaCalculo.vlPiso, FaixaCalculo.vlTeto, FaixaCalculo.tpFaixa, IntervaloFaixa.* FROM FaixaCalculo, IntervaloFaixa" & _
                                       " WHERE IntervaloFaixa.CdFaixa = FaixaCalculo.CdFaixa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDO.TipoForwardOnly, glbPlataforma, SARecordset) Then
                Exit Sub
            End If

            If SARecordset.EOF Then
                SULibrary.supSMsgBox("Tabela Vazia.", MSG_CRITICAL)
            Else

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                Dim vlFinalIntervalo As Double
                Dim locNomeColuna As String
                Dim locConteudoColuna As String

                ' Working buffer for the header line, rebuilt for each range.
                locConteudoColuna = Space(80)

                ' The report header is passed as the company name and the payroll month inside <@
                ' @> markers; if initialisation fails the loop is skipped and only the recordset
                ' is closed.
                If Not supInicializaRelatorio(23, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                    GoTo FechaRelatorio
                End If

                Dim VlInicioIntervalo As Double
                While Not SARecordset.EOF

                    ' A cancelled report jumps straight to finalisation, so the part already
                    ' produced is still closed properly.
                    If glbRelatorioCancelado Then
                        GoTo FinalizaRelatorio
                    End If

                    If SARecordset("cdFaixa").Value <> nrFaixaCalculo Then

                        ' A nonzero code acts as True, so a blank line separates each range from
                        ' the one before it but not from the report top.
                        If nrFaixaCalculo Then
                            Call supImprimeLinha(" ", "")
                        End If

                        ' Resetting the running end value makes the first interval of each range
                        ' start again at 0.01.
                        vlFinalIntervalo = 0
                        nrFaixaCalculo = SARecordset("cdFaixa").Value

                        ' Header columns have fixed widths through Alinha: code right-aligned in
                        ' 6, description left in 20, floor and ceiling right-aligned in 17, type
                        ' centred in 5, joined by runs of blanks.
                        locNomeColuna = Alinha(Format6(SARecordset("cdFaixa").Value, "######", 0, 0), 6, "D")
                        locConteudoColuna = locNomeColuna
                        locNomeColuna = Alinha(SARecordset("dsFaixa").Value, 20, "E")
                        locConteudoColuna = locConteudoColuna & " " & locNomeColuna
                        locNomeColuna = Alinha(Format6(SARecordset("vlPiso").Value, "##,###,###,##0.00", 0, 0), 17, "D")
                        locConteudoColuna = locConteudoColuna & "    " & locNomeColuna
                        locNomeColuna = Alinha(Format6(SARecordset("vlTeto").Value, "##,###,###,##0.00", 0, 0), 17, "D")
                        locConteudoColuna = locConteudoColuna & " " & locNomeColuna
                        locNomeColuna = Alinha(SARecordset("tpFaixa").Value, 5, "C")
                        locConteudoColuna = locConteudoColuna & "                    " & locNomeColuna
                        Call supImprimeLinha(locConteudoColuna, "")

                    End If

                    ' Each interval starts one cent after the previous end. Example: ends of
                    ' 1000.00 and 2500.00 print as 0.01 to 1,000.00 and 1,000.01 to 2,500.00.
                    If vlFinalIntervalo = 0 Then
                        VlInicioIntervalo = 0.01
                    Else
                        VlInicioIntervalo = vlFinalIntervalo + 0.01
                    End If

                    vlFinalIntervalo = SARecordset("VlFinalIntervalo").Value

                    ' Odd glbColunas slots hold single blanks as spacers and even slots the
                    ' values; supMontaImprimeLinhaDetalhe assembles the line from them.
                    glbColunas(1).dsTexto = " "
                    glbColunas(2).dsTexto = Format6(VlInicioIntervalo, "##,###,###,##0.00", 0, 0)
                    glbColunas(3).dsTexto = " "
                    glbColunas(4).dsTexto = Format6(SARecordset("VlFinalIntervalo").Value, "##,###,###,##0.00", 0, 0)
                    glbColunas(5).dsTexto = " "
                    glbColunas(6).dsTexto = Format6(SARecordset("PcIntervalo").Value, "##0.0000", 0, 0)
                    glbColunas(7).dsTexto = " "
                    glbColunas(8).dsTexto = Format6(SARecordset("VlIntervalo").Value, "##,###,###,##0.00", 0, 0)
                    glbColunas(9).dsTexto = " "
                    glbColunas(10).dsTexto = SARecordset("TpOperacao").Value

                    Call supMontaImprimeLinhaDetalhe()
                    SARecordset.MoveNext()

                End While

' Reached both at the normal end of the loop and on cancellation.
FinalizaRelatorio:

                Call supFinalizaRelatorio(Nothing)

            End If

' Reached when the table is empty, when initialisation fails and after finalisation, so the
' recordset is closed on each of these paths.
FechaRelatorio:

            SARecordset.Close()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Focus returns to the interval entry when it holds text, otherwise to the code if it
            ' is still editable, else to the description.
            If mskVlFinalIntervalo.Text <> "" Then
                SULibrary.supVoltaCampo(mskVlFinalIntervalo)
            Else
                If mskcdFaixaCalculo.Enabled Then
                    SULibrary.supVoltaCampo(mskcdFaixaCalculo)
                Else
                    SULibrary.supVoltaCampo(txtdsFaixa)
                End If
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns the form to new-entry state: save and delete are disabled, the fields are cleared,
    ''' the next free code is proposed and focus goes to the reference date.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            sbbButtonBar.Buttons(ACAO_GRAVA).Enabled = False
            sbbButtonBar.Buttons(ACAO_EXCLUI).Enabled = False

            Call Limpa_form()
            Call sequencia()

            Call SULibrary.supVoltaCampo(mskDtReferencia)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the range with the lowest code; an empty table only shows a message.
    ''' </summary>
    Public Sub cmdPrimeiroFaixaCalculo_Click()

        Dim SARecordset As DAORecordset

        Try

            cmdPrimeiroFaixaCalculo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM FaixaCalculo ORDER BY CdFaixa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDO.TipoForwardOnly, glbPlataforma, SARecordset) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdPrimeiroFaixaCalculo.Enabled = True
                Exit Sub
            End If


            If SARecordset.EOF Then
                SULibrary.supSMsgBox("Tabela Vazia.", MSG_CRITICAL)
                SULibrary.supVoltaCampo(mskcdFaixaCalculo)

                cmdPrimeiroFaixaCalculo.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If


            mskcdFaixaCalculo.Text = SARecordset("cdFaixa").Value

            SARecordset.Close()

            Le_RegFaixaCalculo()

            sbbButtonBar.Buttons(ACAO_LIMPA).Enabled = True

            mskcdFaixaCalculo.Enabled = False
            SULibrary.supVoltaCampo(txtdsFaixa)

            cmdPrimeiroFaixaCalculo.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault
            ' After loading by navigation the reference month is locked.
            mskDtReferencia.Enabled = False

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Moves to the next code: the query lists codes from the current one upward, so the first row
    ''' is the current code when it exists and MoveNext steps past it. Example: with codes 3, 5 and
    ''' 8 and current 5, the rows are 5 and 8, and the cursor ends on 8.
    ''' </summary>
    Public Sub cmdProximoFaixaCalculo_Click()

        Dim SARecordset As DAORecordset

        Try

            cmdProximoFaixaCalculo.Enabled = False

            Dim locCdFaixa As Short

            locCdFaixa = Val(mskcdFaixaCalculo.Text)

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * FROM FaixaCalculo WHERE CdFaixa >= " & Val(mskcdFaixaCalculo.Text) & " ORDER BY CdFaixa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.RDO.TipoForwardOnly, glbPlataforma, SARecordset) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdProximoFaixaCalculo.Enabled = True
                Exit Sub
            End If

            If SARecordset.EOF Then
                SULibrary.supVoltaCampo(mskcdFaixaCalculo)
                cmdProximoFaixaCalculo.Enabled = True
                SARecordset.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' An empty code gives Val = 0, so every code is listed and MoveFirst picks the lowest.
            If mskcdFaixaCalculo.Text = "" Then
                SARecordset.MoveFirst()
            Else
                SARecordset.MoveNext()
            End If

            ' Stepping past the last row falls back to the last one, so on the highest code the
            ' same range is reloaded.
            If SARecordset.EOF Then
                SARecordset.MoveLast(0)
            End If

            mskcdFaixaCalculo.Text = SARecordset("cdFaixa").Value

            SARecordset.Close()

            Le_RegFaixaCalculo()

            sbbButtonBar.Buttons(ACAO_LIMPA).Enabled = True

            mskcdFaixaCalculo.Enabled = False
            SULibrary.supVoltaCampo(txtdsFaixa)

            cmdProximoFaixaCalculo.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the range with the highest code; an empty table only shows a message.
    ''' </summary>
    Public Sub cmdUltimoFaixaCalculo_Click()

        Dim SARecordset As DAORecordset

        Try

            cmdUltimoFaixaCalculo.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM FaixaCalculo ORDER BY CdFaixa DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDO.TipoForwardOnly, glbPlataforma, SARecordset) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdUltimoFaixaCalculo.Enabled = True
                Exit Sub
            End If

            If SARecordset.EOF Then
                SULibrary.supSMsgBox("Tabela Vazia.", MSG_CRITICAL)
                cmdUltimoFaixaCalculo.Enabled = True
                SULibrary.supVoltaCampo(mskcdFaixaCalculo)
                SARecordset.Close()
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            mskcdFaixaCalculo.Text = SARecordset("cdFaixa").Value

            SARecordset.Close()

            Le_RegFaixaCalculo()

            sbbButtonBar.Buttons(ACAO_LIMPA).Enabled = True

            mskcdFaixaCalculo.Enabled = False
            SULibrary.supVoltaCampo(txtdsFaixa)

            cmdUltimoFaixaCalculo.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault
            mskDtReferencia.Enabled = False

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " Form "

    ''' <summary>
    ''' Prepares the form: fills both combos, sets locLimite, clears the fields, builds the grid,
    ''' proposes the next code and lets the eSocial routine disable buttons.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            locSelecionou = False

            ' The order of these items defines the positions used by ObterTpFaixa,
            ' DesabilitarCamposProgressaoFeixa and the Select Case in Le_RegFaixaCalculo;
            ' reordering them changes the stored type codes.
            Me.cboTpFaixa.AddItem("Cascata", -1)
            Me.cboTpFaixa.AddItem("Percentual", -1)
            Me.cboTpFaixa.AddItem("Percentual(+/-)Parcela", -1)
            Me.cboTpFaixa.AddItem("Retorna Intervalo", -1)
            Me.cboTpFaixa.AddItem("Retorna Parcela", -1)
            Me.cboTpFaixa.AddItem("Retorna Parcela Base", -1)
            Me.cboTpFaixa.AddItem("Retorna Percentual", -1)
            Me.cboTpFaixa.AddItem("Tabela Progressiva", -1)


            Me.cboSinal.AddItem("+", -1)
            Me.cboSinal.AddItem("-", -1)

            ' The caption decides the code ceiling: 9999 when it contains this text, else 999.
            If InStr(mdiPrincipal.Caption, "Verbas-Fórmulas-Incidências") Then
                locLimite = 9999
            Else
                locLimite = 999
            End If

            ' glfGrid is still Nothing here, which is why Limpa_form only touches the grid when it
            ' exists.
            Call Limpa_form()

            Call InicializaGrid()

            ' The grid stays disabled until a range is loaded; Le_RegFaixaCalculo enables it.
            Me.grdRegistros.Enabled = False

            Call sequencia()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call eSocial_Desabilita_Botoes_CalculoFechado(Me.sbbButtonBar)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " grdRegistros "

    ''' <summary>
    ''' Copies the clicked interval into the entry fields for editing and sets both flags, so
    ''' cboSinal_Leave later overwrites this row instead of inserting a new one.
    ''' </summary>
    Public Sub grdRegistros_DblClick()

        Try


            ' The cursor is moved to the clicked row before the empty check, so the fields below
            ' read that row.
            glfGrid.Dados.Index = grdRegistros.RowIndex

            If glfGrid.Dados.Count = 0 Then
                Beep()
                Exit Sub
            End If

            locSelecionou = True

            Me.mskVlFinalIntervalo.Text = glfGrid.Dados.FieldByName("VlFinalIntervalo").AsString
            Me.mskPcIntervalo.Text = glfGrid.Dados.FieldByName("PcIntervalo").AsString
            Me.mskVlIntervalo.Text = glfGrid.Dados.FieldByName("VlIntervalo").AsString

            ' The sign is restored by matching its text in the combo list; an unknown sign gives
            ' -1, an empty selection.
            Me.cboSinal.ListIndex = FindComboIndex(cboSinal, glfGrid.Dados.FieldByName("TpOperacao").AsString)

            locAlterou = True
            ' The grid is disabled so the cursor cannot leave the row being edited until
            ' cboSinal_Leave re-enables it.
            grdRegistros.Enabled = False
            SULibrary.supVoltaCampo(mskVlFinalIntervalo)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " Low-Level "

    ''' <summary>
    ''' Linear search for an exact text match in the combo list; returns the first matching
    ''' position, or -1 when none matches. Example: "-" in the sign combo gives 1.
    ''' </summary>
    Private Function FindComboIndex(ByVal cmbDealerName As VB6ComboBox, ByVal result As String) As Short

        Dim count As Short
        FindComboIndex = -1

        For count = 0 To cmbDealerName.ListCount - 1
            If result = cmbDealerName.List(count) Then
                FindComboIndex = count
                Exit For
            End If
        Next count


    End Function

    ''' <summary>
    ''' Central loader for the code in mskcdFaixaCalculo: picks the live or history tables, fills
    ''' the header fields and refills the grid. A code with no header row is treated as a new range,
    ''' with empty fields, unless it exceeds locLimite.
    ''' </summary>
    Private Sub Le_RegFaixaCalculo()

        Dim ultimaCompetenciaDoMes As DAORecordset
        Dim rdoIntervaloFaixa As DAORecordset

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The save state set here is replaced a few lines below by mesReferenciaEhMesDaFolha,
            ' which sets it from the month comparison.
            sbbButtonBar.Buttons(ACAO_GRAVA).Enabled = SULibrary.supPermiteGravacao(Form, False, False)

            locNrsegmento = 0

            Dim comando, comandoHistorico As String

            comando = ""
            comandoHistorico = ""
            ' For the payroll month the live tables are read; otherwise the history tables
            ' filtered by the month and year taken from the reference field.
            If (mesReferenciaEhMesDaFolha()) Then
                comando = "SELECT  CdFaixa, DsFaixa, VlPiso,VlTeto,TpFaixa FROM FaixaCalculo WHERE cdFaixa = " & Val(mskcdFaixaCalculo.Text)
                comandoHistorico = "SELECT  CdFaixa, SqIntervalo, VlFinalIntervalo, PcIntervalo, VlIntervalo, TpOperacao FROM IntervaloFaixa WHERE cdFaixa = " & Val(mskcdFaixaCalculo.Text) & " ORDER BY cdFaixa, sqIntervalo"
            Else


                comando = String.Format("Select  CdFaixa, nrMes, nrAno, DsFaixa, VlPiso, VlTeto, TpFaixa  " &
                                        "FROM FAIXACALCULO_HISTORICO WHERE cdFaixa = {0} And nrMes = {1} And nrAno = {2}", Val(mskcdFaixaCalculo.Text), Convert.ToDateTime(mskDtReferencia.FormattedText).Month, Convert.ToDateTime(mskDtReferencia.FormattedText).Year)
                comandoHistorico = String.Format("Select  CdFaixa, nrMes, nrAno, SqIntervalo, VlFinalIntervalo, PcIntervalo, VlIntervalo, TpOperacao  " &
                                                "FROM INTERVALOFAIXA_HISTORICO WHERE cdFaixa = {0} And nrMes = {1} And nrAno = {2} ORDER BY cdFaixa, sqIntervalo", Val(mskcdFaixaCalculo.Text), Convert.ToDateTime(mskDtReferencia.FormattedText).Month, Convert.ToDateTime(mskDtReferencia.FormattedText).Year)

            End If

            ' If either query fails, the load ends early through SaidaDaSub, with the fields as
            ' they were.
            If funCreateRecordsetEx(comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.RDO.TipoForwardOnly, glbPlataforma, ultimaCompetenciaDoMes) = False Then
                GoTo SaidaDaSub
            End If
            If funCreateRecordsetEx(comandoHistorico, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.RDO.TipoForwardOnly, glbPlataforma, rdoIntervaloFaixa) = False Then
                GoTo SaidaDaSub
            End If
            ' The grid is emptied before refilling, so rows from the previous range never mix with
            ' the new ones.
            glfGrid.Dados.DeleteAll()

            If Not ultimaCompetenciaDoMes.EOF Then

                ' Deleting needs both permission and the payroll month, so past months can be
                ' viewed but not deleted.
                sbbButtonBar.Buttons(ACAO_EXCLUI).Enabled = SULibrary.supPermiteExclusao(Form, False, False) And mesReferenciaEhMesDaFolha()

                ' Codes above locLimite can be loaded and edited, but never deleted.
                If CDbl(mskcdFaixaCalculo.Text) > locLimite Then
                    sbbButtonBar.Buttons(ACAO_EXCLUI).Enabled = False
                End If

                txtdsFaixa.Text = ultimaCompetenciaDoMes("dsFaixa").Value
                mskVlPiso.Text = Format6(ultimaCompetenciaDoMes("vlPiso").Value, "##########0.00", 0, 0)
                mskVlTeto.Text = Format6(ultimaCompetenciaDoMes("vlTeto").Value, "##########0.00", 0, 0)

                ' Inverse of ObterTpFaixa; an unrecognised stored code selects position 0 here,
                ' although ObterTpFaixa falls back to "V".
                Select Case (ultimaCompetenciaDoMes("tpFaixa").Value)

                    Case "C"
                        cboTpFaixa.ListIndex = 0

                    Case "P"
                        cboTpFaixa.ListIndex = 1

                    Case "V"
                        cboTpFaixa.ListIndex = 2

                    Case "1"
                        cboTpFaixa.ListIndex = 3

                    Case "3"
                        cboTpFaixa.ListIndex = 4

                    Case "4"
                        cboTpFaixa.ListIndex = 5

                    Case "2"
                        cboTpFaixa.ListIndex = 6

                    Case "5"
                        cboTpFaixa.ListIndex = 7

                    Case Else
                        cboTpFaixa.ListIndex = 0

                End Select

                If Not rdoIntervaloFaixa.EOF Then

                    While Not rdoIntervaloFaixa.EOF
                        ' Each stored interval becomes a grid row; its start value is set to its
                        ' own end only for now, because Remonta_De recomputes the whole column
                        ' afterwards.
                        glfGrid.Dados.Insert()
                        glfGrid.Dados.FieldByName("VlInicioIntervalo").AsCurrency = Format6(rdoIntervaloFaixa("VlFinalIntervalo").Value, "#######0.00", 0, 0)
                        glfGrid.Dados.FieldByName("VlFinalIntervalo").AsCurrency = Format6(rdoIntervaloFaixa("VlFinalIntervalo").Value, "#######0.00", 0, 0)
                        glfGrid.Dados.FieldByName("PcIntervalo").AsCurrency = Format6(rdoIntervaloFaixa("PcIntervalo").Value, "##0.0000", 0, 0)
                        glfGrid.Dados.FieldByName("VlIntervalo").AsCurrency = Format6(rdoIntervaloFaixa("VlIntervalo").Value, "#######0.00", 0, 0)
                        glfGrid.Dados.FieldByName("TpOperacao").AsString = rdoIntervaloFaixa("TpOperacao").Value

                        rdoIntervaloFaixa.MoveNext()
                    End While

                End If

                Call Remonta_De()

            Else

                ' A code that is not yet stored and lies above locLimite cannot be created.
                If CDbl(mskcdFaixaCalculo.Text) > locLimite Then
                    SULibrary.supSMsgBox("Faixa de Cálculo deve ser Menor que 1000.", MSG_CRITICAL)
                    SULibrary.supVoltaCampo(mskcdFaixaCalculo)

                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' Unknown code within the limit: the header fields are emptied for a new range
                ' while the typed code is kept.
                txtdsFaixa.Clear()
                mskVlPiso.Clear()
                mskVlTeto.Clear()
                cboTpFaixa.ListIndex = -1

            End If

            grdRegistros.Enabled = True
            ' Once a range is loaded its code is locked; sbbButtonBar_Limpa unlocks it again
            ' through Limpa_form.
            mskcdFaixaCalculo.Enabled = False

            ultimaCompetenciaDoMes.Close()
            rdoIntervaloFaixa.Close()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Reapplied after the type combo is set so the floor and ceiling lock matches the
            ' loaded type.
            DesabilitarCamposProgressaoFeixa(cboTpFaixa.ListIndex)

            ' The cursor is returned to the first row before refreshing so later handlers start
            ' from the top.
            glfGrid.Dados.MoveFirst()
            glfGrid.Atualiza()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

SaidaDaSub:

    End Sub

    ''' <summary>
    ''' Compares the reference field's raw text with the payroll month, both as mmyyyy digits parsed
    ''' to integers, so leading zeros do not matter. As a side effect it enables save and delete
    ''' exactly when the two match.
    ''' </summary>
    Private Function mesReferenciaEhMesDaFolha() As Boolean

        Dim ehMesDaFolha As Boolean = (Int32.Parse(mskDtReferencia.Text) = Int32.Parse(Format6(glbDtRef, "mmyyyy", 0, 0)))
        sbbButtonBar.Buttons(ACAO_GRAVA).Enabled = ehMesDaFolha
        sbbButtonBar.Buttons(ACAO_EXCLUI).Enabled = ehMesDaFolha

        Return ehMesDaFolha
    End Function

    ''' <summary>
    ''' Resets every field to new-entry state, with save and delete disabled and the reference month
    ''' set to the payroll month.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            Me.mskcdFaixaCalculo.Clear()
            Me.txtdsFaixa.Clear()
            Me.cboTpFaixa.ListIndex = -1
            Me.cboSinal.ListIndex = -1
            Me.mskVlTeto.Clear()
            Me.mskVlPiso.Clear()
            Me.mskVlTeto.Enabled = True
            Me.mskVlPiso.Enabled = True
            Me.mskVlIntervalo.Clear()
            Me.mskVlFinalIntervalo.Clear()
            Me.mskPcIntervalo.Clear()
            Me.sbbButtonBar.Buttons(ACAO_GRAVA).Enabled = False
            Me.sbbButtonBar.Buttons(ACAO_EXCLUI).Enabled = False
            Me.mskcdFaixaCalculo.Enabled = True
            Me.grdRegistros.Enabled = True
            Me.mskDtReferencia.Enabled = True
            Me.mskDtReferencia.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)

            ' The grid is only emptied when it exists, because Form_Load calls this routine before
            ' InicializaGrid creates it.
            If (Not glfGrid Is Nothing) Then
                glfGrid.Dados.DeleteAll()
                glfGrid.Atualiza()
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " mskcdFaixaCalculo "
    ''' <summary>
    ''' On leaving the code field the typed range is loaded, unless focus moved to a navigation
    ''' button, whose own click loads the record instead.
    ''' </summary>
    Public Sub MskCdFaixaCalculo_Leave()

        Try

            If Form.ActiveControl6 Is Me.cmdProximoFaixaCalculo Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdFaixaCalculoAnterior Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdPrimeiroFaixaCalculo Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdUltimoFaixaCalculo Then Exit Sub

            If Not SULibrary.supValidaCampo(mskcdFaixaCalculo) Then Exit Sub
            ' Code "0" is refused; any other valid code is loaded, as an existing or new range.
            If mskcdFaixaCalculo.Text = "0" Then
                SULibrary.supSMsgBox("Este campo tem conteúdo obrigatório.", MSG_CRITICAL)
                SULibrary.supVoltaCampo(mskcdFaixaCalculo)
                Exit Sub
            End If

            Call Le_RegFaixaCalculo()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " mskPcIntervalo "

    ''' <summary>
    ''' An empty percentage becomes 0, and the value is shown with four decimals to match the grid
    ''' mask.
    ''' </summary>
    Public Sub mskPcIntervalo_Leave()

        Try

            If Not SULibrary.supValidaCampo(mskPcIntervalo) Then Exit Sub

            If Trim(mskPcIntervalo.Text) = "" Then
                mskPcIntervalo.Text = "0"
            End If

            mskPcIntervalo.Text = Format6(mskPcIntervalo.Text, "##0.0000", 0, 0)
            mskPcIntervalo.Text = Format6(mskPcIntervalo.Text, "##0.0000", 0, 0)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " mskVlFinalIntervalo "

    ''' <summary>
    ''' When entering the interval field for a new entry, the grid is re-enabled; during an edit it
    ''' stays disabled.
    ''' </summary>
    Public Sub mskVlFinalIntervalo_Enter()

        Try

            If Not locSelecionou Then

                grdRegistros.Enabled = True

            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub mskVlFinalIntervalo_Leave()

        Try

            ' Moving to the grid skips validation and formatting so rows can be clicked with a
            ' half-typed value.
            If Form.ActiveControl6 Is Me.grdRegistros Then Exit Sub

            If Not SULibrary.supValidaCampo(mskVlFinalIntervalo) Then Exit Sub

            If Trim(mskVlFinalIntervalo.Text) = "" Then
                mskVlFinalIntervalo.Text = "0"
            End If

            ' An empty value becomes 0, and the value is formatted to two decimals before
            ' cboSinal_Leave and Posiciona_No_Grid read it.
            mskVlFinalIntervalo.Text = Format6(mskVlFinalIntervalo.Text, "#######0.00", 0, 0)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " mskVlIntervalo "

    ''' <summary>
    ''' An empty amount becomes 0, and the value is formatted to two decimals like the grid column.
    ''' </summary>
    Public Sub mskVlIntervalo_Leave()

        Try

            If Not SULibrary.supValidaCampo(mskVlIntervalo) Then Exit Sub

            If Trim(mskVlIntervalo.Text) = "" Then
                mskVlIntervalo.Text = "0"
            End If

            mskVlIntervalo.Text = Format6(mskVlIntervalo.Text, "#######0.00", 0, 0)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " mskVlPiso "

    ''' <summary>
    ''' Floor is formatted first; the floor/ceiling comparison is skipped when focus goes to a
    ''' navigation button or to the ceiling field, whose own leave handler runs the same test.
    ''' </summary>
    Public Sub mskVlPiso_Leave()

        Try

            If Trim(mskVlPiso.Text) = "" Then
                mskVlPiso.Text = "0"
            End If

            mskVlPiso.Text = Format6(mskVlPiso.Text, "##########0.00", 0, 0)

            If Form.ActiveControl6 Is Me.cmdProximoFaixaCalculo Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdFaixaCalculoAnterior Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdPrimeiroFaixaCalculo Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdUltimoFaixaCalculo Then Exit Sub

            If Form.ActiveControl6 Is Me.mskVlTeto Then Exit Sub

            If Not SULibrary.supValidaCampo(mskVlPiso) Then Exit Sub

            ' Compared only when both are nonzero; an equal or higher floor sends focus back with
            ' a message.
            If mskVlPiso.FormattedText <> "0,00" Then
                If mskVlTeto.FormattedText <> "0,00" Then
                    If Val(mskVlPiso.Text) >= Val(mskVlTeto.Text) Then
                        SULibrary.supSMsgBox("Valor Do Piso deve ser Menor Do que o Valor Do Teto.", MSG_CRITICAL)
                        SULibrary.supVoltaCampo(mskVlPiso)
                    End If
                End If
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region " mskVlTeto "

    ''' <summary>
    ''' Mirror of mskVlPiso_Leave: the ceiling is formatted, then compared with the floor unless
    ''' focus moved to a navigation button or the floor field.
    ''' </summary>
    Public Sub mskVlTeto_Leave()

        Try

            If Trim(mskVlTeto.Text) = "" Then
                mskVlTeto.Text = "0"
            End If

            mskVlTeto.Text = Format6(mskVlTeto.Text, "##########0.00", 0, 0)

            If Form.ActiveControl6 Is Me.cmdProximoFaixaCalculo Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdFaixaCalculoAnterior Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdPrimeiroFaixaCalculo Then Exit Sub
            If Form.ActiveControl6 Is Me.cmdUltimoFaixaCalculo Then Exit Sub

            If Form.ActiveControl6 Is Me.mskVlPiso Then Exit Sub

            If Not SULibrary.supValidaCampo(mskVlTeto) Then Exit Sub

            If mskVlTeto.FormattedText <> "0,00" Then
                If mskVlPiso.FormattedText <> "0,00" Then
                    If Val(mskVlPiso.Text) >= Val(mskVlTeto.Text) Then
                        SULibrary.supSMsgBox("Valor do Piso deve ser Menor do que o Valor do Teto.", MSG_CRITICAL)
                        SULibrary.supVoltaCampo(mskVlTeto)
                    End If
                End If
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Walks the sorted rows to the first one whose end exceeds the new value and checks the row
    ''' before it for the same value. A match returns False. Otherwise it appends the row and
    ''' re-sorts, returning -1. Example: with ends 1000 and 2500, a new 1000 hits 2500, steps back
    ''' to 1000 and returns False; a new 1800 is inserted and the order becomes 1000, 1800, 2500.
    ''' </summary>
    Private Function Posiciona_No_Grid() As Short

        Posiciona_No_Grid = -1

        glfGrid.Dados.MoveFirst()

        While Not glfGrid.Dados.EOF
            ' Rows with an empty end value are skipped in the search.
            If Trim(glfGrid.Dados.FieldByName("VlFinalIntervalo").AsString) <> "" Then
                If CType(glfGrid.Dados.FieldByName("VlFinalIntervalo").AsCurrency, Double) > CType(mskVlFinalIntervalo.Text, Double) Then
                    If glfGrid.Dados.Index > 1 Then
                        glfGrid.Dados.MovePrevious()
                        If CType(glfGrid.Dados.FieldByName("VlFinalIntervalo").AsCurrency, Double) = CType(mskVlFinalIntervalo.Text, Double) Then
                            'cadastrado
                            Posiciona_No_Grid = False
                            Exit Function
                        End If
                    End If
                    Exit While
                End If
            End If
            glfGrid.Dados.MoveNext()
        End While

        ' The new row takes the entry fields as they stand; their leave handlers have already
        ' formatted them.
        glfGrid.Dados.Insert()
        glfGrid.Dados.FieldByName("VlFinalIntervalo").AsCurrency = CDec(mskVlFinalIntervalo.Text)
        glfGrid.Dados.FieldByName("PcIntervalo").AsCurrency = CDec(mskPcIntervalo.Text)
        glfGrid.Dados.FieldByName("VlIntervalo").AsCurrency = CDec(mskVlIntervalo.Text)
        glfGrid.Dados.FieldByName("TpOperacao").AsString = cboSinal.Text


        ' Re-sorting by end value puts the appended row in place, which Remonta_De and the save
        ' loop depend on.
        glfGrid.Dados.OrderBy("VlFinalIntervalo")
        glfGrid.Atualiza()

    End Function

#End Region

#Region " Funções de BD "

    ''' <summary>
    ''' Returns USCON_TRUE when a BaseFormula row of type 'FC' refers to this code. The query result
    ''' is read from glbSnapShot, where supCreateRecordset leaves it when no recordset argument is
    ''' passed. A failing query exits with the function's default value.
    ''' </summary>
    Private Function procuraFaixaCalculoBase(ByVal PFaixaCalculo As Object) As Short

        Dim locRetorno As Short
        locRetorno = USCON_FALSE

        If Not supCreateRecordset("SELECT cdFormula FROM BaseFormula WHERE CdConteudo = " & PFaixaCalculo & " AND TpLancamento = 'FC'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDO.TipoForwardOnly, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            locRetorno = USCON_TRUE
        End If

        glbSnapShot.Close()

        Return locRetorno

    End Function

    ''' <summary>
    ''' Recomputes each row's start: the first row starts at 0.00 and each later row at the previous
    ''' end plus 0.01. Example: ends 1000.00 and 2500.00 give starts 0.00 and 1000.01.
    ''' </summary>
    Private Sub Remonta_De()

        Try

            Dim VlInicioIntervalo As Double
            VlInicioIntervalo = 0.01

            VlInicioIntervalo = 0

            glfGrid.Dados.MoveFirst()

            While Not glfGrid.Dados.EOF
                ' Index 1 marks the first row, which takes the initial value instead of a previous
                ' end.
                If glfGrid.Dados.Index = 1 Then
                    glfGrid.Dados.FieldByName("VlInicioIntervalo").AsCurrency = Format6(VlInicioIntervalo, "#######0.00", 0, 0)
                    VlInicioIntervalo = glfGrid.Dados.FieldByName("VlFinalIntervalo").AsCurrency + 0.01
                Else
                    glfGrid.Dados.FieldByName("VlInicioIntervalo").AsCurrency = VlInicioIntervalo
                    VlInicioIntervalo = glfGrid.Dados.FieldByName("VlFinalIntervalo").AsCurrency + 0.01
                End If
                glfGrid.Dados.MoveNext()
            End While

            ' Cursor back to the first row after the walk, then the display is refreshed.
            glfGrid.Dados.MoveFirst()
            glfGrid.Atualiza()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Proposes the next code as the highest stored code below locLimite plus one, or 1 when there
    ''' is none. Example: codes 1, 2 and 7 with limit 999 give 8.
    ''' </summary>
    Private Sub sequencia()

        If Not supCreateRecordset("SELECT * FROM FaixaCalculo" & " WHERE CdFaixa < " & locLimite & " ORDER BY cdFaixa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDO.TipoForwardOnly, glbPlataforma) Then

            Exit Sub

        End If

        If Not glbSnapShot.EOF Then
            glbSnapShot.MoveLast(0)
            mskcdFaixaCalculo.Text = glbSnapShot("cdFaixa").Value + 1
        Else
            mskcdFaixaCalculo.Text = 1
        End If

        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' In-memory interval rows bound to grdRegistros; Nothing until InicializaGrid runs in
    ''' Form_Load.
    ''' </summary>
    Private WithEvents glfGrid As SULibrary.clsGridData

    ''' <summary>
    ''' Creates the grid data sorted by end value and bound to grdRegistros. Rows can be deleted but
    ''' not inserted or edited in the grid, since new intervals come only through the entry fields.
    ''' Defines the De, Até, Percentual, Parcela and Sinal columns and then builds the grid.
    ''' </summary>
    Private Sub InicializaGrid()

        glfGrid = New SULibrary.clsGridData

        glfGrid.Dados.OrderBy("VlFinalIntervalo")

        glfGrid.Grid = Me.grdRegistros

        glfGrid.PermiteExcluirRegistros = True
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False

        glfGrid.PermiteInserirRegistros = False
        glfGrid.Editavel = False

        ' Desktop-only options are set through CObj late binding on the grid control.
        If SULibrary.supAmbienteDesktop Then

            CObj(grdRegistros).ExitMode = SUControls.SUGridSelectionExitMode.RowChange
            CObj(grdRegistros).ExtendLastColumn = True


        End If

        Me.grdRegistros.Editable = False

        ' Column names must match the FieldByName names used throughout this class; masks match
        ' the Format6 patterns used when values are stored.
        glfGrid.AdicionaColuna("VlInicioIntervalo", SULibrary.enuGridColumnType.Currency, "De")
        With glfGrid.ColunaPorNome("VlInicioIntervalo")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 15
            .Largura = 15
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .Mascara = "#######0.00"
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGrid.AdicionaColuna("VlFinalIntervalo", SULibrary.enuGridColumnType.Currency, "Até")
        With glfGrid.ColunaPorNome("VlFinalIntervalo")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            .Tamanho = 15
            .Largura = 15
            .Mascara = "#######0.00"
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGrid.AdicionaColuna("PcIntervalo", SULibrary.enuGridColumnType.Currency, "Percentual")
        With glfGrid.ColunaPorNome("PcIntervalo")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            .Tamanho = 15
            .Largura = 15
            .Mascara = "##0.0000"
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGrid.AdicionaColuna("VlIntervalo", SULibrary.enuGridColumnType.Currency, "Parcela")
        With glfGrid.ColunaPorNome("VlIntervalo")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            .Tamanho = 15
            .Largura = 15
            .Mascara = "#######0.00"
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGrid.AdicionaColuna("TpOperacao", SULibrary.enuGridColumnType.Text, "Sinal")
        With glfGrid.ColunaPorNome("TpOperacao")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            .Tamanho = 4
            .Largura = 4
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        glfGrid.MontaGrid()

    End Sub

#End Region

#Region " txtdsFaixa "

    ''' <summary>
    ''' The description is validated on leaving, and supCampoPreenchido checks that it is filled.
    ''' </summary>
    Public Sub txtdsFaixa_Leave()

        Try

            If Not SULibrary.supValidaCampo(txtdsFaixa) Then Exit Sub
            SULibrary.supCampoPreenchido(txtdsFaixa)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Accepts a reference month only up to the payroll month; an accepted month locks the field,
    ''' and a later one sends focus back.
    ''' </summary>
    Public Sub mskDtReferencia_Leave()

        If (Not SULibrary.supValidaCampo(mskDtReferencia)) Then
            Return
        End If

        If (Not SULibrary.supCampoPreenchido(mskDtReferencia)) Then
            Return
        End If

        ' Both values are converted with Convert.ToDateTime under the current culture before
        ' comparison.
        Dim dataReferencia = Convert.ToDateTime(mskDtReferencia.FormattedText)
        Dim dataMaxima = Convert.ToDateTime(glbDtRef)

        If (dataReferencia > dataMaxima) Then
            SULibrary.supSMsgBox("Não é possível parametrizar competências maiores do que a competência atual.", MSG_CRITICAL)
            mskDtReferencia.Enabled = True
            SULibrary.supVoltaCampo(mskDtReferencia)
        Else
            mskDtReferencia.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Jumps to the payroll month and reloads the current code from the live tables.
    ''' </summary>
    Public Sub cmdUltimaFaixaComparacao_Click()

        mskDtReferencia.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
        Le_RegFaixaCalculo()

    End Sub

    ''' <summary>
    ''' Jumps to the month returned by RecuperarUltimaFaixaDeCalculo and reloads the code from the
    ''' history tables.
    ''' </summary>
    Public Sub cmdPrimeiraFaixaComparacao_Click()

        mskDtReferencia.Text = Format6(RecuperarUltimaFaixaDeCalculo(), "mmyyyy", 0, 0)
        Le_RegFaixaCalculo()

    End Sub

    ''' <summary>
    ''' Advances one month and reloads, except when already on the payroll month, so navigation
    ''' never goes past it.
    ''' </summary>
    Public Sub cmdFaixaComparacaoProxima_Click()

        If (Not Int32.Parse(mskDtReferencia.Text) = Int32.Parse(Format6(glbDtRef, "mmyyyy", 0, 0))) Then

            Dim compet As Date
            compet = Convert.ToDateTime(mskDtReferencia.FormattedText).AddMonths(1)
            mskDtReferencia.Text = Format6(compet, "mmyyyy", 0, 0)


            Le_RegFaixaCalculo()

        End If

    End Sub

    ''' <summary>
    ''' Steps back one month and reloads, except when the field already shows the month from
    ''' RecuperarUltimaFaixaDeCalculo; both sides are compared as day-01 dd/mm/yyyy strings.
    ''' </summary>
    Public Sub cmdFaixaComparacaoAnterior_Click()

        Dim compet As Date

        If (Format6("01/" & mskDtReferencia.FormattedText, "dd/mm/yyyy", 0, 0) <> Format6(RecuperarUltimaFaixaDeCalculo(), "dd/mm/yyyy", 0, 0)) Then
            compet = Convert.ToDateTime(mskDtReferencia.FormattedText).AddMonths(-1)
            mskDtReferencia.Text = Format6(compet, "mmyyyy", 0, 0)

            Le_RegFaixaCalculo()


        End If
    End Sub

    ''' <summary>
    ''' Returns the month from the top row of INTERVALOFAIXA_HISTORICO under the query's ordering,
    ''' as the first day of that month, and caches it in ultimaDataFaixaCalculo. A value above the
    ''' default Date means it was already fetched. On error it returns the default Date.
    ''' </summary>
    Private Function RecuperarUltimaFaixaDeCalculo() As Date
        If (ultimaDataFaixaCalculo > Nothing) Then
            Return ultimaDataFaixaCalculo
        End If

        Dim ultimaFaixaDeCalculo As DAORecordset
        Try
            funCreateRecordsetEx("select top 1  nrMes, nrAno" & " from INTERVALOFAIXA_HISTORICO order by nrAno, nrMes desc", RDO.forwardOnly_ReadOnly, glbDataBaseEmpresa,
              glbDatabaseEmpresaODBC, RDO.TipoForwardOnly, glbPlataforma, ultimaFaixaDeCalculo)
            ' The date is built as "01/month/year" and parsed by Convert.ToDateTime under the
            ' current culture.
            ultimaDataFaixaCalculo = Convert.ToDateTime("01/" & ultimaFaixaDeCalculo("nrMes").Value.ToString() & "/" & ultimaFaixaDeCalculo("nrAno").Value.ToString())
            Return ultimaDataFaixaCalculo
        Catch
            supTrataErro(Err, Nothing)
            Return Nothing
        Finally
            ' The recordset is closed in Finally, whether the read succeeded or not.
            If (Not IsNothing(ultimaFaixaDeCalculo)) Then
                ultimaFaixaDeCalculo.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' True when at least one formula base of type 'FC' using this code belongs to a verba listed
    ''' in any of five deduction columns of TIPOFUNDOPREVIDENCIA; no match, or an error handled by
    ''' supTrataErro, gives False.
    ''' </summary>
    Public Function VerbaEstaParametrizadaFundoPrevidencia() As Boolean

        Dim verbas As DAORecordset

        Try
            funCreateRecordsetEx(
            String.Format("SELECT
                    TOP (1) 1
                FROM
                    BASEFORMULA AS BF
                    INNER JOIN VERBA AS VB ON BF.CdFormula = VB.CdFormula
                    INNER JOIN TIPOFUNDOPREVIDENCIA as TP on (
                        vb.CdVerba = TP.cdVerbaDescFolha
                        OR vb.CdVerba = TP.cdVerbaDescFerias
                        OR vb.CdVerba = TP.cdVerbaDesc13Slr
                        OR vb.CdVerba = TP.cdVerbaDescEmpFolFer
                        OR vb.CdVerba = TP.cdverbaDescEmp13Slr
                    )
                WHERE
                    TpLancamento = 'FC'
                    AND CdConteudo = {0}", mskcdFaixaCalculo.Text), RDO.forwardOnly_ReadOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RDO.TipoForwardOnly, glbPlataforma, verbas)

            ' Any row at all is enough; TOP (1) keeps the query to a single row.
            Return (Not verbas.EOF)

        Catch
            supTrataErro(Err, Nothing)
        Finally
            If (Not IsNothing(verbas)) Then
                verbas.Close()
            End If
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Position 7 locks floor and ceiling at "0"; any other position unlocks them and leaves their
    ''' values unchanged.
    ''' </summary>
    Private Sub DesabilitarCamposProgressaoFeixa(indexCboTpFaixa As Integer)
        If (indexCboTpFaixa = 7) Then
            mskVlPiso.Enabled = False
            mskVlPiso.Text = "0"
            mskVlTeto.Enabled = False
            mskVlTeto.Text = "0"
        Else
            mskVlPiso.Enabled = True
            mskVlTeto.Enabled = True
        End If
    End Sub

#End Region

End Class
