' Maintains, for one base year, the RAIS topics in RaisTopico and the verbas linked to each topic
' per month in RaisVerbaTopico. The user works down a fixed chain: base year, then topic, then
' month, then the verba grid. Each field's Leave handler checks its value, loads the next level
' and locks the level above it. The grid is virtual: its rows live in glfTabelaCampo, are shown
' through tgrnrCampo_Fetch and are edited through tgrnrCampo_CellValidate. Grava writes the topic
' and replaces the month's verbas in one transaction, Exclui deletes at the deepest level filled,
' and Limpa steps back one level.
Option Explicit On
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clrParametrosRais
    Inherits SUControlador

    ''' <summary>
    ''' Form_Load sets it to True (-1) and the first Form_Paint clears it, so the base-year lookup
    ''' in Form_Paint runs once per form instance.
    ''' </summary>
    Private glfPrimeiraVez As Short
    ''' <summary>
    ''' Set when LeituraTopico finds the topic row; mskcdTopico_Leave resets it before each read,
    ''' because LeituraTopico itself never resets it.
    ''' </summary>
    Private glfTopicoExiste As Short
    ''' <summary>
    ''' Base year used as the filter by every RaisTopico and RaisVerbaTopico query and statement.
    ''' Form_Paint picks it first, mskAnoBase_Leave replaces it, and a year-wide delete sets it to
    ''' zero.
    ''' </summary>
    Private glfAnoBase As Short
    ''' <summary>
    ''' Loop counter shared by excluilinha, CellValidate and Grava; because it is a field, a method
    ''' looping on it must not call another that also loops on it inside that loop.
    ''' </summary>
    Private x As Short
    ''' <summary>
    ''' Form_Load and Limpa set it to zero; while it is zero, Not glfcopia is True and Grava narrows
    ''' its RaisVerbaTopico delete to the current topic.
    ''' </summary>
    Private glfcopia As Short
    ''' <summary>
    ''' Class-level recordset that Grava uses to test whether the topic exists; methods that declare
    ''' a local snpTopico hide this one.
    ''' </summary>
    Private snpTopico As DAORecordset
    ''' <summary>
    ''' Holds the RaisVerbaTopico rows for the selected year, topic and month; mskMes_Leave opens
    ''' and closes it.
    ''' </summary>
    Private snpTopicoVerba As DAORecordset
    ''' <summary>
    ''' Rows behind the virtual grid. Slot n holds grid row n and slot 0 is never shown; campo1 is
    ''' the verba code, campo2 the text from Procuraverba shown in column 2, and campo3 the
    ''' operation sign. Every method that resizes it also sets the grid's Rows to its UBound.
    ''' </summary>
    Private glfTabelaCampo() As typQualquer

    ''' <summary>
    ''' Fetch, RowChange and CellValidate are bound with Handles; the grid reads its cells from
    ''' glfTabelaCampo instead of storing them.
    ''' </summary>
    Public WithEvents tgrnrCampo As ISUGrid
    Public WithEvents mskMes As ISUMask
    Public WithEvents cmdPrimeiroTopico As ISUCommandButton
    Public WithEvents mskcdTopico As ISUMask
    Public WithEvents cmdProximoTopico As ISUCommandButton
    Public WithEvents cmdTopicoAnterior As ISUCommandButton
    Public WithEvents cmdUltimoTopico As ISUCommandButton
    Public WithEvents mskAnoBase As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txtDsTopico As ISUMask

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Prepares the form before any data is read. A missing reference date ends the screen, and
    ''' enabling the help button on column 1 is what lets tgrnrCampo_ButtonClick open the verba
    ''' lookup.
    ''' </summary>
    Public Overloads Sub Form_Load()
        Try
            Ajustapropriedadespadrao(Form)
            glfPrimeiraVez = True
            ' Form_Paint and mskAnoBase_Enter derive years from glbDtRef, so without a valid date
            ' the form warns and sends Ctrl+F4, the keystroke that closes an MDI child window.
            If Not VB6Methods.IsDate6(glbDtRef) Then
                supSMsgBox("Falta Data da Folha!", 16)
                modRotinas.SendKeys("^{F4}", False)
            End If

            tgrnrCampo.Column(1).HelpButton = True
            VB6Methods.DoEvents6()
            glfcopia = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' The pointer is reset in Finally so it returns to normal even when setup raises.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' On the first paint only, picks the working base year. It uses the newest installed year in
    ''' InstalacaoRAIS unless that year is later than the reference date's year. The reference year
    ''' is used instead in that case, and also when nothing is installed or the query fails. For
    ''' example, if the newest installed year is the year before the reference year, that earlier
    ''' year becomes glfAnoBase.
    ''' </summary>
    Public Overloads Sub Form_Paint()
        Dim snpTopico As DAORecordset
        Try
            If glfPrimeiraVez = True Then

                glfPrimeiraVez = 0
                If Not supCreateRecordset("SELECT TOP 1 * " & vbCrLf &
                                          "  FROM InstalacaoRAIS " & vbCrLf &
                                           " ORDER BY dtAnoBase DESC", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopico) Then
                    glfAnoBase = VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)
                Else
                    If snpTopico.EOF Then
                        glfAnoBase = VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)
                    Else
                        ' MoveLast followed by MoveFirst makes DAO read the whole set, then
                        ' returns to the row with the newest year.
                        snpTopico.MoveLast(0)
                        snpTopico.MoveFirst()
                        ' The test is "not later than", so when the installed year equals the
                        ' reference year the installed value is kept.
                        If Not snpTopico("DtAnoBase").Value > Year(CDate(glbDtRef)) Then
                            glfAnoBase = snpTopico("DtAnoBase").Value
                        Else
                            glfAnoBase = VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)
                        End If
                    End If
                    snpTopico.Close()
                End If
                ' The form is cleared only on this first paint, after glfAnoBase has been decided.
                supLimpaForm(Form)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one empty slot to glfTabelaCampo and grows the grid to match. After ReDim
    ''' glfTabelaCampo(0), one call gives UBound 1 and a single blank row 1. mskMes_Leave and
    ''' excluilinha use this blank row as the entry row.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1) + 1)
        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Jumps to the lowest topic code of glfAnoBase and shows its description through
    ''' LeituraTopico. LimpaGrid then empties the grid, so a month must be entered again before
    ''' verbas load.
    ''' </summary>
    Sub cmdPrimeiroTopico_Click()
        Dim snpTopico As DAORecordset

        Try
            ' The button is disabled while the query runs, which blocks repeated clicks, and is
            ' enabled again after the topic is shown.
            cmdPrimeiroTopico.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT cdTopico " & vbCrLf &
                        "             FROM RaisTopico" & vbCrLf &
                        "            WHERE dtAnoBase = " & glfAnoBase & vbCrLf &
                        "         ORDER BY cdTopico ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopico) Then

                ' A failed query and an empty result both show the same message and return focus
                ' to the topic field.
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdTopico)
                Exit Sub
            End If
            If snpTopico.EOF Then
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdTopico)
                Exit Sub
            End If
            snpTopico.MoveFirst()
            mskcdTopico.Text = snpTopico("cdTopico").Value
            LeituraTopico()
            LimpaGrid()

            cmdPrimeiroTopico.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Finally closes the recordset on every way out, including the Exit Sub paths.
            If snpTopico IsNot Nothing Then
                snpTopico.Close()
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Moves to the next topic code after the one typed. The query keeps codes &gt;=
    ''' Val(mskcdTopico.Text) in ascending order, so the first row is the current code and MoveNext
    ''' steps past it. Example with codes 1, 2 and 5: from 2 the rows are 2 and 5, and 5 is shown.
    ''' From 5 the only row is 5, MoveNext reaches EOF, MoveLast goes back and 5 stays shown.
    ''' </summary>
    Sub cmdProximoTopico_Click()
        Dim snpTopico As DAORecordset

        Try
            cmdProximoTopico.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT cdTopico " & vbCrLf &
                        "             FROM RaisTopico" & vbCrLf &
                        "            WHERE dtAnoBase =  " & glfAnoBase & " " & vbCrLf &
                        "              AND CdTopico  >= " & Val(mskcdTopico.Text) & vbCrLf &
                        "         ORDER BY cdTopico", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopico) Then

                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdTopico)
                Exit Sub
            End If
            If snpTopico.EOF Then
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdTopico)
                Exit Sub
            End If
            ' With an empty field, Val gives 0, so every code qualifies and the first row is taken
            ' without skipping.
            If mskcdTopico.Text = "" Then
                snpTopico.MoveFirst()
            Else
                snpTopico.MoveNext()
            End If
            ' EOF here means no higher code exists, so the last row read, the highest code, is
            ' kept.
            If snpTopico.EOF Then
                snpTopico.MoveLast(0)
            End If
            mskcdTopico.Text = snpTopico("cdTopico").Value
            LeituraTopico()
            LimpaGrid()

            cmdProximoTopico.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If snpTopico IsNot Nothing Then
                snpTopico.Close()
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of cmdProximoTopico that uses &lt;= and descending order. Example with codes 1, 2 and
    ''' 5: from 5 the rows are 5, 2 and 1, MoveNext skips 5 and 2 is shown. From 1 the only row is
    ''' 1, so the display stays on 1.
    ''' </summary>
    Sub cmdTopicoAnterior_Click()
        Dim snpTopico As DAORecordset

        Try
            cmdTopicoAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT cdTopico " & vbCrLf &
                            "         FROM RaisTopico" & vbCrLf &
                            "        WHERE dtAnoBase = " & glfAnoBase & " " & vbCrLf &
                            "          AND CdTopico <= " & Val(mskcdTopico.Text) & vbCrLf &
                            "     ORDER BY cdTopico DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopico) Then

                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdTopico)
                Exit Sub
            End If
            If snpTopico.EOF Then
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdTopico)
                Exit Sub
            End If
            ' An empty field gives Val 0 and keeps only codes <= 0, so the first of those rows is
            ' taken as it is.
            If mskcdTopico.Text = "" Then
                snpTopico.MoveFirst()
            Else
                snpTopico.MoveNext()
            End If
            ' EOF means no lower code exists, so the last row read is shown again.
            If snpTopico.EOF Then
                snpTopico.MoveLast(0)
            End If
            mskcdTopico.Text = snpTopico("cdTopico").Value
            LeituraTopico()
            LimpaGrid()

            cmdTopicoAnterior.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If snpTopico IsNot Nothing Then
                snpTopico.Close()
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Jumps to the highest topic code. It runs the same ascending query as cmdPrimeiroTopico but
    ''' reads its last row.
    ''' </summary>
    Sub cmdUltimoTopico_Click()
        Dim snpTopico As DAORecordset

        Try
            cmdPrimeiroTopico.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT cdTopico " & vbCrLf &
                    "               FROM RaisTopico" & vbCrLf &
                    "              WHERE dtAnoBase = " & glfAnoBase & vbCrLf &
                    "           ORDER BY cdTopico ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopico) Then

                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdTopico)
                Exit Sub
            End If
            If snpTopico.EOF Then
                supSMsgBox("Tabela Vazia", 48)
                supVoltaCampo(mskcdTopico)
                Exit Sub
            End If

            ' On the ascending set, MoveLast lands on the highest cdTopico.
            snpTopico.MoveLast(0)
            mskcdTopico.Text = snpTopico("cdTopico").Value
            LeituraTopico()
            LimpaGrid()

            cmdPrimeiroTopico.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If snpTopico IsNot Nothing Then
                snpTopico.Close()
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try


    End Sub

    ''' <summary>
    ''' Loads the description of the topic typed in mskcdTopico for glfAnoBase. The field is cleared
    ''' first, so an unknown code leaves it empty. mskcdTopico_Leave reads an empty description as a
    ''' new topic whose description must be typed. A null description is shown as a single space so
    ''' that an existing topic never looks new.
    ''' </summary>
    Private Sub LeituraTopico()
        Dim snpTopico As DAORecordset

        txtDsTopico.Clear()

        If Not supCreateRecordset("SELECT * " & vbCrLf &
                  "           FROM RaisTopico " & vbCrLf &
                  "          WHERE dtAnoBase = " & glfAnoBase & " " & vbCrLf &
                  "            AND cdTopico  = " & Val(mskcdTopico.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopico) Then
            ' If the query cannot be opened, the description stays empty and the method returns
            ' without raising.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpTopico.EOF Then
            ' This is the only place glfTopicoExiste is set.
            glfTopicoExiste = True
            txtDsTopico.Text = If(IsNull(snpTopico("DsTopico").Value), " ", snpTopico("DsTopico").Value)
        End If

        snpTopico.Close()

    End Sub


    ''' <summary>
    ''' Proposes a base year when the field is empty or zero. If the reference date is in the
    ''' current calendar year, it offers the previous year. If the reference date is earlier, it
    ''' offers that date's year. If the reference date is later, it leaves the field untouched.
    ''' </summary>
    Public Sub mskAnoBase_Enter()
        Try
            If Val(mskAnoBase.Text) = 0 Then
                If Year(CDate(glbDtRef)) = Year(Now) Then
                    ' Format6 returns the year as text; subtracting 1 turns it into a number
                    ' before it goes back into the mask.
                    mskAnoBase.Text = VB6Methods.Format6(Now, "yyyy", 0, 0) - 1
                ElseIf Year(CDate(glbDtRef)) < Year(Now) Then
                    mskAnoBase.Text = VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts the typed base year only when InstalacaoRAIS has a row for it. It then locks the
    ''' field so the year cannot change while topics are edited; Limpa or a year-wide delete unlocks
    ''' it.
    ''' </summary>
    Public Sub mskAnoBase_Leave()
        Dim snpTopico As DAORecordset
        Try
            If Not supValidaCampo(mskAnoBase) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskAnoBase) Then
                Exit Sub
            End If

            glfAnoBase = Val(mskAnoBase.Text)

            If Not supCreateRecordset("SELECT TOP 1 * " & vbCrLf &
                                      "  FROM InstalacaoRAIS" & vbCrLf &
                                      " WHERE dtAnoBase = " & glfAnoBase, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopico) Then
                Exit Sub
            End If
            ' No installation exists for the year, so the user is directed to install it
            ' elsewhere. Focus stays on the year field, which remains enabled.
            If snpTopico.EOF Then
                supSMsgBox("Instalação não encontrada. Se desejar instale pelo Especial 15.", 16)
                snpTopico.Close()
                supSelecionaCampo(mskAnoBase)
                supVoltaCampo(mskAnoBase)
                Exit Sub
            End If
            snpTopico.MoveLast(0)
            snpTopico.MoveFirst()

            ' A cdEmpresaApresenta above zero that differs from glbCdEmpresa means this company is
            ' grouped under another. This is only a warning, and the year is still accepted.
            If snpTopico("cdEmpresaApresenta").Value > 0 Then
                If snpTopico("cdEmpresaApresenta").Value <> glbCdEmpresa Then
                    supSMsgBox("Atenção: A empresa está agrupada na " & snpTopico("cdEmpresaApresenta").Value & ".", 16)
                End If
            End If

            snpTopico.Close()
            mskAnoBase.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Runs when focus leaves the topic code. Moves to the navigation buttons or the button bar are
    ''' ignored, because those paths handle the topic themselves. Otherwise it empties the grid,
    ''' reads the topic and checks which months already have verbas. When one month is reported,
    ''' that month is filled in; when several are, focus is left alone; when there are none, focus
    ''' goes to the empty month field.
    ''' </summary>
    Public Sub mskcdTopico_Leave()
        Dim snpTopico As DAORecordset

        Try
            If Form.ActiveControl6 Is cmdPrimeiroTopico Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdProximoTopico Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdUltimoTopico Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdTopicoAnterior Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If
            If Not supValidaCampo(mskcdTopico) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskcdTopico) Then
                Exit Sub
            End If

            ' The grid is emptied before the read so that no verbas from the previous topic or
            ' month stay visible.
            ReDim glfTabelaCampo(0)
            tgrnrCampo.Rows = 0
            glfTopicoExiste = 0
            LeituraTopico()

            ' An empty description means LeituraTopico found no topic, so focus goes to the
            ' description and a new topic can be named before a month is chosen.
            If txtDsTopico.Text = "" Then
                supVoltaCampo(txtDsTopico)
                Exit Sub
            End If
            If Not supCreateRecordset("SELECT DISTINCT nrmes " & vbCrLf &
                                      "  FROM RaisVerbaTopico" & vbCrLf &
                                      " WHERE dtAnoBase = " & glfAnoBase & vbCrLf &
                                      "   AND cdTopico  = " & Val(mskcdTopico.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopico) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snpTopico.EOF Then
                ' With a single month in use, it is filled in and the user only has to confirm it.
                If snpTopico.RecordCount = 1 Then
                    mskMes.Text = snpTopico("nrMes").Value
                Else
                    ' With several months, focus stays where the user sent it, and the month is
                    ' typed or chosen through mskMes_ButtonClick.
                    VB6Methods.DoEvents6()
                    Exit Sub
                End If
            End If
            supVoltaCampo(mskMes)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If snpTopico IsNot Nothing Then
                snpTopico.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the verbas of the chosen topic and month into the grid. Moves to the navigation
    ''' buttons or the button bar are ignored, and nothing happens without a topic and a
    ''' description. A blank month becomes 0 and values above 13 are refused. The caption is "Quando
    ''' ocorrer" for 0, "Mês do Décimo" for 13, and the MesExtenso name for other values.
    ''' </summary>
    Public Sub mskMes_Leave()


        Try
            If Form.ActiveControl6 Is cmdPrimeiroTopico Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdProximoTopico Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdUltimoTopico Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdTopicoAnterior Then
                Exit Sub
            End If
            If Not supValidaCampo(mskMes) Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskcdTopico) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtDsTopico) Then
                Exit Sub
            End If

            If Trim(mskMes.Text) = "" Then
                mskMes.Text = "0"
            End If
            If Val(mskMes.Text) > 13 Then
                supSMsgBox("Mês Inválido!", 48)
                supVoltaCampo(mskMes)
                Exit Sub
            Else
                If mskMes.Text = "0" Then
                    mskMes.Description = "Quando ocorrer"
                ElseIf mskMes.Text = "13" Then
                    mskMes.Description = "Mês do Décimo"
                Else
                    mskMes.Description = MesExtenso(Val(mskMes.Text))
                End If
            End If
            If Not supCreateRecordset("SELECT * " & vbCrLf &
                                      "  FROM RaisVerbaTopico" & vbCrLf &
                                      " WHERE dtAnoBase = " & glfAnoBase & vbCrLf &
                                      "   AND cdTopico  = " & Val(mskcdTopico.Text) & vbCrLf &
                                      "   AND nrMes     = " & Val(mskMes.Text) & vbCrLf &
                                      " ORDER BY cdVerba ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopicoVerba) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Each row fills the next slot of glfTabelaCampo with the code, the Procuraverba text
            ' and the stored operation; a null operation is shown as "+". Example: three rows give
            ' UBound 3, and IncluiNovaLinha then adds blank row 4 for new entries.
            If Not snpTopicoVerba.EOF Then
                While Not snpTopicoVerba.EOF
                    ReDim Preserve glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1) + 1)

                    glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1)).campo1 = snpTopicoVerba("cdVerba").Value
                    glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1)).campo2 = Procuraverba(snpTopicoVerba("cdVerba").Value, " ")
                    glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1)).campo3 = If(IsNull(snpTopicoVerba("inOperacao").Value), "+", snpTopicoVerba("inOperacao").Value)
                    ' Rows and RowIndex track the array while loading, so the grid ends on the
                    ' last loaded row before the blank row is added.
                    tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                    tgrnrCampo.RowIndex = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                    snpTopicoVerba.MoveNext()
                End While
                tgrnrCampo.Refresh(0)
                IncluiNovaLinha()
                supTGPosicionaUltimaLinha(tgrnrCampo)

            Else
                ' With no stored verbas the grid gets only the blank entry row.
                IncluiNovaLinha()
            End If

            snpTopicoVerba.Close()
            ' Once the grid is loaded, the topic and month are locked and Grava becomes available;
            ' Limpa unlocks them.
            mskMes.Enabled = False
            mskcdTopico.Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = True
            supVoltaCampo(tgrnrCampo)


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_CellChange()

        Try
            supTGCellChange(tgrnrCampo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 2 shows text looked up from the code and is not typed into, so a click there is moved
    ''' to column 1. Column 3 is reachable only on rows that already have a code.
    ''' </summary>
    Public Sub tgrnrCampo_Click()
        Try
            If tgrnrCampo.ColumnIndex = 2 Then
                tgrnrCampo.ColumnIndex = 1
            End If
            If tgrnrCampo.ColumnIndex = 3 Then
                If glfTabelaCampo(tgrnrCampo.RowIndex).campo1 = "" Then
                    tgrnrCampo.ColumnIndex = 1
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the verba lookup for column 1, passing every setting through the glb* globals that
    ''' supConsultaTabela reads. The list is filtered by topic: 1 and 6 offer only category F, 4
    ''' offers P, D and F, 2 and 3 offer P and D, and 5 offers P. Any other topic lists all verbas.
    ''' </summary>
    Public Sub tgrnrCampo_ButtonClick()

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Platform 1 is reached by database name and any other platform by the ODBC connect
            ' string; the unused setting is blanked.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Verba"
            glbTamanhoColunas = "7 47 4"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
            glbNomeColunas = "[Código] [Descrição] [Cat.] "
            glbRetorno = "cdVerba"

            glbSQL = "SELECT * FROM Verba "
            ' The topic values in these tests do not overlap, so at most one WHERE clause is added
            ' before ORDER BY.
            If Val(mskcdTopico.Text) = 1 Or Val(mskcdTopico.Text) = 6 Then
                'Se não é PIS, F.G.T.S. ou I.N.S.S. deve ser formadora
                glbSQL = glbSQL & " WHERE tpCategoria = """ & supDuplicaAspas("F") & """"
            End If
            If Val(mskcdTopico.Text) = 4 Then
                'Se não é Valores Lançados na Folha convertida.Aceita formadoras Proventos,Descontos e Bases.
                glbSQL = glbSQL & " WHERE tpCategoria = """ & supDuplicaAspas("P") & """ OR " &
                                   "tpCategoria = """ & supDuplicaAspas("D") & """ OR " &
                                   "tpCategoria = """ & supDuplicaAspas("F") & """"
            End If
            If Val(mskcdTopico.Text) = 2 Or Val(mskcdTopico.Text) = 3 Then
                'Se não é NEGATIVO, deve ser um Provento ou Desconto
                glbSQL = glbSQL & " WHERE tpCategoria = """ & supDuplicaAspas("P") & """ OR " &
                                  "tpCategoria = """ & supDuplicaAspas("D") & """"
            End If
            If Val(mskcdTopico.Text) = 5 Then
                'Se não é positivo, deve ser um Provento
                glbSQL = glbSQL & " WHERE tpCategoria = """ & supDuplicaAspas("P") & """"
            End If

            glbSQL = glbSQL & " ORDER BY cdVerba"
            supConsultaTabela("", Nothing)
            ' supTGItemSelect writes the selection into the current cell and TAB moves on.
            ' glbItemSelect is then reset so that the next lookup starts empty.
            If glbItemSelect <> "" Then
                supTGItemSelect(tgrnrCampo)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Virtual-grid callback. The grid asks for each cell's text and gets it from glfTabelaCampo by
    ''' row: column 1 is the code, 2 the text and 3 the operation. Nothing is returned while the
    ''' grid's current row is 0.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch

        Try
            If tgrnrCampo.RowIndex = 0 Then
                Exit Sub
            End If
            Select Case Col
                Case 1
                    Value = glfTabelaCampo(Row).campo1
                Case 2
                    Value = glfTabelaCampo(Row).campo2
                Case 3
                    Value = glfTabelaCampo(Row).campo3
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrnrCampo_Enter()

        Try
            supTGGotFocus(tgrnrCampo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The new row is always appended at the end of the array, whatever position the grid passes in
    ''' Row.
    ''' </summary>
    Public Sub tgrnrCampo_RowInsert(ByVal Row As Integer)

        Try
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deleting a row from the grid has an effect only while the Exclui button is enabled.
    ''' </summary>
    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)

        Try
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row from glfTabelaCampo by moving every later row up one slot and
    ''' then shrinking the array. Example with rows 1 to 4 and row 2 current: 3 moves to 2, 4 moves
    ''' to 3, UBound becomes 3 and the grid shows 3 rows. If the only row is removed, a blank row is
    ''' added back so the grid always has an entry row.
    ''' </summary>
    Private Sub excluilinha()

        ' A RowIndex of 0 or less means no data row is selected.
        If tgrnrCampo.RowIndex <= 0 Then
            Exit Sub
        End If

        ' The loop runs to Rows, which equals UBound, so x never goes past the array's end. When
        ' the current row is the last one the loop does not run and only the ReDim removes it.
        For x = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows
            glfTabelaCampo(x - 1).campo1 = glfTabelaCampo(x).campo1
            glfTabelaCampo(x - 1).campo2 = glfTabelaCampo(x).campo2
            glfTabelaCampo(x - 1).campo3 = glfTabelaCampo(x).campo3
        Next

        ReDim Preserve glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1) - 1)

        If VB6ArrayMethods.UBound6(glfTabelaCampo, 1) = 0 Then
            IncluiNovaLinha()
        Else
            tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
            tgrnrCampo.Refresh(0)
        End If

    End Sub

    Public Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short)
        Try
            supTGKeyPress(tgrnrCampo, KeyAscii)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the grid runs the shared field validation, and its result is not used here.
    ''' </summary>
    Public Sub tgrnrCampo_Leave()

        Try
            supValidaCampo(tgrnrCampo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange

        Try
            supTGRowChange(tgrnrCampo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a typed cell before the grid keeps it; Cancel = True keeps the user in the cell. For
    ''' column 1 an unchanged value is accepted at once, and an empty code on any row but the last
    ''' deletes the current row. Any other code must be unique in the grid, must not belong to
    ''' another of topics 12 to 16 for the year, must fit the category the topic requires, and must
    ''' exist. The accepted code is stored and its operation reset to "+".
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef Col As Short,
                                              ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try

            If Not supValidaCampo(tgrnrCampo) Then
                Exit Sub
            End If
            Select Case Col
                Case 1
                    ' An unchanged value returns before any lookup, and also skips the refresh at
                    ' the end.
                    If glfTabelaCampo(Row).campo1 = Value Then
                        Exit Sub
                    End If
                    ' Clearing a code deletes a row through excluilinha, which removes the grid's
                    ' current row. On the last row, the entry row, an empty code is simply stored.
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(glfTabelaCampo, 1) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub
                        End If
                    Else
                        ' The duplicate test compares numerically, so "010" and "10" count as the
                        ' same verba; the row being edited is skipped.
                        For x = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                            If Val(glfTabelaCampo(x).campo1) = Val(Value) And Not x = Row Then
                                supSMsgBox("Verba já informada!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        ' Within a year, each verba can belong to only one of topics 12 to 16.
                        ' Every verba linked to one of the other topics in that range is read,
                        ' joined to RaisTopico for the message, and a match rejects the code.
                        If Val(mskcdTopico.Text) >= 12 And Val(mskcdTopico.Text) <= 16 Then
                            Dim snpTopico As DAORecordset

                            If Not supCreateRecordset("SELECT cdVerba,raisverbatopico.cdTopico,dstopico " & vbCrLf &
                                                      "  FROM RaisVerbaTopico,RaisTopico" & vbCrLf &
                                                      " WHERE RaisVerbaTopico.dtAnoBase = RaisTopico.dtAnoBase" & vbCrLf &
                                                      "   AND RaisVerbaTopico.cdTopico  = RaisTopico.cdTopico" & vbCrLf &
                                                      "   AND RaisVerbaTopico.dtAnoBase = " & glfAnoBase & vbCrLf &
                                                      "   AND RaisVerbaTopico.cdTopico  IN (12,13,14,15,16)" & vbCrLf &
                                                      "   AND RaisVerbaTopico.cdTopico  <> " & Val(mskcdTopico.Text),
                                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopico) Then
                                Exit Sub
                            End If

                            Do While Not snpTopico.EOF

                                If Val(Value) = snpTopico("cdVerba").Value Then
                                    supSMsgBox("Verba já informada no tópico " & snpTopico("cdTopico").Value & "-" & snpTopico("DsTopico").Value & "!", 48)
                                    snpTopico.Close()
                                    Cancel = True
                                    Exit Sub
                                End If
                                snpTopico.MoveNext()
                            Loop
                            snpTopico.Close()
                        End If
                        ' Procuraverba with "C" is compared to category letters here; campo2 holds
                        ' that result only until the description lookup below overwrites it.
                        ' Topics 1 and 6 require F.
                        If Val(mskcdTopico.Text) = 1 Or Val(mskcdTopico.Text) = 6 Then
                            'Se não é PIS, F.G.T.S. ou I.N.S.S. deve ser formadora
                            glfTabelaCampo(Row).campo2 = Procuraverba(Val(Value), "C")
                            If Not glfTabelaCampo(Row).campo2 = "F" Then
                                supSMsgBox("Verba deve ser de categoria formadora!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' Topics 2 and 3 accept P, D or V.
                        If Val(mskcdTopico.Text) = 2 Or Val(mskcdTopico.Text) = 3 Then
                            'Se não é NEGATIVO, deve ser um Provento ou Desconto
                            glfTabelaCampo(Row).campo2 = Procuraverba(Val(Value), "C")
                            If Not glfTabelaCampo(Row).campo2 = "P" And Not glfTabelaCampo(Row).campo2 = "D" And Not glfTabelaCampo(Row).campo2 = "V" Then
                                supSMsgBox("Verba deve ser de categoria provento, desconto, ou vantagem!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        ' Topic 5 accepts P or V.
                        If Val(mskcdTopico.Text) = 5 Then
                            'Se não é positivo, deve ser um Provento
                            glfTabelaCampo(Row).campo2 = Procuraverba(Val(Value), "C")
                            If Not glfTabelaCampo(Row).campo2 = "P" And Not glfTabelaCampo(Row).campo2 = "V" Then
                                supSMsgBox("Verba deve ser de categoria provento ou vantagem!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        ' Procuraverba with " " supplies the text for column 2; an empty result
                        ' means the code is unknown and the edit is cancelled.
                        glfTabelaCampo(Row).campo2 = Procuraverba(Val(Value), " ")
                        If glfTabelaCampo(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' Every accepted code, including one cleared on the last row, resets the
                    ' operation to "+".
                    glfTabelaCampo(Row).campo1 = Value
                    glfTabelaCampo(Row).campo3 = "+"
                ' Column 3 takes only "+" or "-". An empty value on a row before the last is let
                ' through, and campo3 keeps its old value.
                Case 3
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(glfTabelaCampo, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Operação inválida!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabelaCampo(Row).campo3 = Value
            End Select
            ' The refresh redraws from glfTabelaCampo so that column 2 shows the new text.
            tgrnrCampo.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '*****************************************************************************************
    Private Sub LimpaGrid()

        ' Used after topic navigation. The array and grid return to the empty state (UBound 0, no
        ' rows), and the month is cleared, unlocked and focused, so verbas load only after a month
        ' is chosen again.
        ReDim glfTabelaCampo(0)
        tgrnrCampo.Rows = 0
        mskMes.Clear()
        mskMes.Description = ""
        mskMes.Enabled = True
        supVoltaCampo(mskMes)

    End Sub

    ''' <summary>
    ''' Deletes at the deepest level on screen. With grid rows loaded it deletes the topic's verbas,
    ''' narrowed to the month when one is filled. With a topic code but no rows it deletes the topic
    ''' and all its verbas for the year. With neither it deletes every topic and verba of
    ''' glfAnoBase. Permission is checked only after a Yes, and all deletes and the log entry run in
    ''' one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim lfMsgExclusao As String = ""
        Dim niResp As Short ' Resposta da Pergunta de Exclusão
        Dim delLinha As String

        Try
            If VB6ArrayMethods.UBound6(glfTabelaCampo, 1) > 0 Then
                If mskMes.Text = "" Then
                    lfMsgExclusao = "Confirma a exclusão de todas as verbas subordinadas a este tópico?"
                Else
                    lfMsgExclusao = "Confirma a exclusão de todas as verbas subordinadas a este mês?"
                End If
            ElseIf Val(mskcdTopico.Text) > 0 Then
                lfMsgExclusao = "M0002 - Confirma a exclusão do tópico inclusive as verbas subordinadas?"
            Else
                lfMsgExclusao = "M0002 - Confirma a exclusão deste ano referência inclusive tópicos e verbas subordinadas?"
            End If

            ' In MsgBox terms, 36 is Yes/No buttons with the question icon, and 6 is the value
            ' returned for Yes.
            niResp = supFMsgBox(lfMsgExclusao, 36, 0)
            If niResp = 6 Then ' Exclusão confirmada
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If
                supBeginTrans()

                If VB6ArrayMethods.UBound6(glfTabelaCampo, 1) > 0 Then
                    ' The topic and month clauses are added only when those fields are filled, so
                    ' with both set the delete covers one month of one topic.
                    delLinha = "DELETE FROM RaisVerbaTopico" & vbCrLf &
                               " WHERE dtAnoBase = " & glfAnoBase & vbCrLf &
                               If(Val(mskcdTopico.Text) > 0, " AND cdTopico = " & Val(mskcdTopico.Text), "") & vbCrLf &
                               If(mskMes.Text <> "", " AND nrMes = " & Val(mskMes.Text), "")
                    If Not supCreateRecordset(delLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    End If
                ElseIf Val(mskcdTopico.Text) > 0 Then
                    ' The topic rows are deleted first, then their verbas, and both statements run
                    ' in the transaction opened above.
                    delLinha = "DELETE FROM RaisTopico " & vbCrLf &
                               " WHERE dtAnoBase = " & glfAnoBase & vbCrLf &
                               If(mskcdTopico.Text <> "", " AND cdTopico = " & Val(mskcdTopico.Text), "")
                    If Not supCreateRecordset(delLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    End If

                    delLinha = "DELETE FROM RaisVerbaTopico" & vbCrLf &
                               " WHERE dtAnoBase = " & glfAnoBase & vbCrLf &
                               If(Val(mskcdTopico.Text) > 0, " AND cdTopico = " & Val(mskcdTopico.Text), "")
                    If Not supCreateRecordset(delLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    End If
                Else
                    If Not supCreateRecordset("DELETE FROM RaisTopico " & vbCrLf &
                                              "  WHERE dtAnoBase = " & glfAnoBase, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    End If

                    If Not supCreateRecordset("DELETE FROM RaisVerbaTopico" & vbCrLf &
                                             "  WHERE dtAnoBase = " & glfAnoBase, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    End If
                End If

                ' The log records the year and the topic text, which is empty for a year-wide
                ' delete.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC RaisVerbaTopico ano:" & glfAnoBase & ",topico:" & mskcdTopico.Text)

                supCommitTrans()

                ' A year-wide delete leaves no working year, so glfAnoBase is set to zero and the
                ' year field is reopened.
                If mskcdTopico.Text = "" Then
                    glfAnoBase = 0
                    mskAnoBase.Clear()
                    mskAnoBase.Enabled = True
                End If

                supLimpaForm(Form)
            End If



        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Saves the topic and the month's verbas. The topic and description must be filled. The grid
    ''' rows are first checked against the topic's category rule, stopping at the first blank code,
    ''' and the first failing code is stored in glbItemSelect for the message. Then, in one
    ''' transaction, RaisTopico is inserted or its description updated, the stored verbas of the
    ''' year and month are deleted, and each grid row up to the first blank code is inserted again.
    ''' Any failed statement rolls back and clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim Retorno As String
        Dim strSQL As String

        If supPermiteGravacao(Form, False, True) = True Then
            If supCampoPreenchido(mskcdTopico) Then
                If supCampoPreenchido(txtDsTopico) Then
                    If VB6ArrayMethods.UBound6(glfTabelaCampo, 1) > 0 Then
                        For x = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                            If glfTabelaCampo(x).campo1 = "" Then
                                Exit For
                            Else
                                ' The category letter is tested with the same rules as
                                ' CellValidate: 1 and 6 need F, 2 and 3 need P, D or V, and 5
                                ' needs P or V.
                                Retorno = Procuraverba(Val(glfTabelaCampo(x).campo1), "C")
                                If Val(mskcdTopico.Text) = 1 Or Val(mskcdTopico.Text) = 6 Then
                                    'Se não é PIS, F.G.T.S. ou I.N.S.S. deve ser formadora
                                    If Not Retorno = "F" Then
                                        glbItemSelect = glfTabelaCampo(x).campo1
                                        Retorno = "ERRO"
                                        Exit For
                                    End If
                                End If

                                If Val(mskcdTopico.Text) = 2 Or Val(mskcdTopico.Text) = 3 Then
                                    'Se não é NEGATIVO, deve ser um Provento ou Desconto
                                    If Not Retorno = "P" And Not Retorno = "D" And Not Retorno = "V" Then
                                        glbItemSelect = glfTabelaCampo(x).campo1
                                        Retorno = "ERRO"
                                        Exit For
                                    End If
                                End If
                                If Val(mskcdTopico.Text) = 5 Then
                                    'Se não é positivo, deve ser um Provento
                                    If Not Retorno = "P" And Not Retorno = "V" Then
                                        glbItemSelect = glfTabelaCampo(x).campo1
                                        Retorno = "ERRO"
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' "ERRO" marks a failing row. The message text follows the topic rule that
                    ' failed, and focus goes back to the grid.
                    If Retorno = "ERRO" Then
                        If Val(mskcdTopico.Text) = 1 Or Val(mskcdTopico.Text) = 6 Then
                            Retorno = "Verba(" & glbItemSelect & ") deve ser de categoria formadora"
                        End If

                        If Val(mskcdTopico.Text) = 2 Or Val(mskcdTopico.Text) = 3 Then
                            Retorno = "Verba(" & glbItemSelect & ") deve ser de categoria provento, desconto ou vantagem"
                        End If

                        If Val(mskcdTopico.Text) = 5 Then
                            Retorno = "Verba(" & glbItemSelect & ") deve ser de categoria provento ou vantagem"
                        End If
                        supSMsgBox(Retorno, 48)
                        supVoltaCampo(tgrnrCampo)
                        Exit Sub
                    End If
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    Try
                        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                            Exit Sub
                        End If

                        Select Case glbPlataforma
                            Case 1
                            Case Else
                        End Select

                        ' TOP 1 only answers whether the topic exists, which decides between
                        ' INSERT and UPDATE.
                        strSQL = "SELECT TOP 1 * " & vbCrLf &
                                 "  FROM RaisTopico " & vbCrLf &
                                 " WHERE dtAnoBase = " & glfAnoBase & vbCrLf &
                                 "   AND cdTopico  = " & Val(mskcdTopico.Text)
                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopico) Then
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                        Try
                            supBeginTrans()
                            If snpTopico.EOF Then
                                ' Single quotes in the description are doubled so that the text
                                ' stays one SQL literal.
                                strSQL = "INSERT INTO RaisTopico " & vbCrLf &
                                         "            (" & vbCrLf &
                                         "               DtAnoBase, " & vbCrLf &
                                         "               CdTopico," & vbCrLf &
                                         "               DsTopico" & vbCrLf &
                                         "            ) " & vbCrLf &
                                         "        VALUES " & vbCrLf &
                                         "            (" & vbCrLf &
                                         "               " & glfAnoBase & ", " & vbCrLf &
                                         "               " & Val(mskcdTopico.Text) & ", " & vbCrLf &
                                         "               '" & Replace(txtDsTopico.Text, "'", "''") & "'" & vbCrLf &
                                         "            )"
                            Else
                                strSQL = "UPDATE RaisTopico " & vbCrLf &
                                         "   SET DsTopico  = '" & Replace(txtDsTopico.Text, "'", "''") & "'" & vbCrLf &
                                         " WHERE dtAnoBase =  " & glfAnoBase & " " & vbCrLf &
                                         "   AND cdTopico  =  " & Val(mskcdTopico.Text)

                            End If
                            snpTopico.Close()
                            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                supRollback()
                                supLimpaForm(Form)
                                Exit Sub
                            End If
                            ' Verbas are replaced whenever the array has slots. With only the
                            ' blank entry row the delete still runs and nothing is inserted, so
                            ' the month is left with no verbas.
                            If VB6ArrayMethods.UBound6(glfTabelaCampo, 1) > 0 Then

                                ' While glfcopia is zero, as Form_Load and Limpa leave it, Not
                                ' glfcopia is True and the delete is limited to the current topic.
                                strSQL = "DELETE FROM RaisVerbaTopico" & vbCrLf &
                                         " WHERE dtAnoBase = " & glfAnoBase & vbCrLf &
                                         "   AND nrMes     = " & Val(mskMes.Text) & vbCrLf &
                                          If(Not glfcopia, " AND cdTopico = " & Val(mskcdTopico.Text), "")

                                If Not supCreateRecordset(strSQL,
                                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    supRollback()
                                    supLimpaForm(Form)
                                    Exit Sub
                                End If

                                ' The blank entry row ends the list, so no row after the first
                                ' empty code is saved.
                                For x = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                                    If glfTabelaCampo(x).campo1 = "" Then
                                        Exit For
                                    End If
                                    ' CdSubTopico is always written as 0. The operation goes
                                    ' between double quotes after supDuplicaAspas doubles any
                                    ' quote inside it, and a null result falls back to "+".
                                    strSQL = "INSERT INTO RaisVerbaTopico " & vbCrLf &
                                             "            (" & vbCrLf &
                                             "               DtAnoBase, " & vbCrLf &
                                             "               CdTopico, " & vbCrLf &
                                             "               CdSubTopico, " & vbCrLf &
                                             "               CdVerba, " & vbCrLf &
                                             "               nrMes, " & vbCrLf &
                                             "               inOperacao" & vbCrLf &
                                             "            ) " & vbCrLf &
                                             "       VALUES " & vbCrLf &
                                             "            (" & vbCrLf &
                                             "               " & glfAnoBase & ", " & vbCrLf &
                                             "               " & Val(mskcdTopico.Text) & ", " & vbCrLf &
                                             "                0, " & vbCrLf &
                                             "               " & Val(glfTabelaCampo(x).campo1) & ", " & vbCrLf &
                                             "               " & Val(mskMes.Text) & "," & vbCrLf &
                                             "               """ & If(IsNull(supDuplicaAspas(glfTabelaCampo(x).campo3)), "+", supDuplicaAspas(glfTabelaCampo(x).campo3)) & """" & vbCrLf &
                                             "            )"
                                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        supRollback()
                                        supLimpaForm(Form)
                                        Exit Sub
                                    End If
                                Next
                            End If

                            supCommitTrans()
                        Catch ex As Exception
                            ' Any exception rolls back and is rethrown to the outer handler, which
                            ' reports it and restores the pointer.
                            supRollback()
                            Throw
                        End Try

                        ' After a successful save, Grava is disabled until mskMes_Leave loads a
                        ' grid again, and the form is cleared.
                        sbbButtonBar.Buttons("Grava").Enabled = False
                        supLimpaForm(Form)
                        Exit Sub

                    Catch ex As Exception
                        supTrataErro(Err, Nothing)
                    Finally
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    End Try
                End If
            End If

        End If

    End Sub


    ''' <summary>
    ''' Steps back one level instead of clearing everything, and empties the grid in every case.
    ''' With no topic, the year field is reopened. With a topic but no month, the topic, description
    ''' and month are cleared and the topic field is reopened. With a month, only the month is
    ''' cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ReDim glfTabelaCampo(0)
            tgrnrCampo.Rows = 0
            glfcopia = 0
            ' The year field is refilled from glfAnoBase because the working year is kept at every
            ' level of clearing.
            mskAnoBase.Text = glfAnoBase
            If mskcdTopico.Text = "" Then
                mskAnoBase.Enabled = True
                supVoltaCampo(mskAnoBase)
            ElseIf mskMes.Text = "" Then
                mskcdTopico.Clear()
                txtDsTopico.Clear()
                mskcdTopico.Enabled = True
                mskMes.Clear()
                mskMes.Description = ""
                mskMes.Enabled = True
                supVoltaCampo(mskcdTopico)
            Else
                mskMes.Clear()
                mskMes.Description = ""
                mskMes.Enabled = True
                supVoltaCampo(mskMes)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    Private Sub Copia()

        VB6Methods.DoEvents6()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Try
            Select Case glbPlataforma
                Case 1
                Case Else
            End Select
            If Not supCreateRecordset("SELECT * FROM RaisTopico" & vbCrLf &
                                      " WHERE dtAnoBase = " & glfAnoBase, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopico) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If
            supBeginTrans()
            Do While Not snpTopico.EOF
                If Not supCreateRecordset("INSERT INTO RaisTopico " & vbCrLf &
                                          "            (" & vbCrLf &
                                          "               DtAnoBase, " & vbCrLf &
                                          "               CdTopico, " & vbCrLf &
                                          "               DsTopico" & vbCrLf &
                                          "            ) " & vbCrLf &
                                          "       VALUES " & vbCrLf &
                                          "            (" & vbCrLf &
                                          "               " & mskAnoBase.Text & ", " & vbCrLf &
                                          "               " & snpTopico("cdTopico").Value & ", " & vbCrLf &
                                          "               '" & snpTopico("DsTopico").Value & "'" & vbCrLf &
                                          "            )",
                                           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    snpTopico.Close()
                    supRollback()
                    SaidaCopia()
                    Exit Sub
                End If
                snpTopico.MoveNext()
            Loop
            snpTopico.Close()

            If Not supCreateRecordset("SELECT * " & vbCrLf &
                                      "  FROM RaisVerbaTopico" & vbCrLf &
                                      " WHERE dtAnoBase = " & glfAnoBase, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTopicoVerba) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Do While Not snpTopicoVerba.EOF
                If Not supCreateRecordset("INSERT INTO RaisVerbaTopico " & vbCrLf &
                                          "            (" & vbCrLf &
                                          "               DtAnoBase, " & vbCrLf &
                                          "               CdTopico, " & vbCrLf &
                                          "               CdSubTopico, " & vbCrLf &
                                          "               CdVerba," & vbCrLf &
                                          "               nrMes, " & vbCrLf &
                                          "               inOperacao" & vbCrLf &
                                          "            ) " & vbCrLf &
                                          "       VALUES " & vbCrLf &
                                          "            (" & vbCrLf &
                                          "               " & mskAnoBase.Text & ", " & vbCrLf &
                                          "               " & snpTopicoVerba("cdTopico").Value & ", " & vbCrLf &
                                          "                0, " & vbCrLf &
                                          "               " & snpTopicoVerba("cdVerba").Value & ", " & vbCrLf &
                                          "               " & snpTopicoVerba("nrMes").Value & "," & vbCrLf &
                                          "               '" & snpTopicoVerba("inOperacao").Value & "'" & vbCrLf &
                                          "            )",
                                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    snpTopicoVerba.Close()
                    supRollback()
                    SaidaCopia()
                    Exit Sub
                End If
                snpTopicoVerba.MoveNext()
            Loop
            snpTopicoVerba.Close()

            supLogAtualizacao(sbbButtonBar.Menu, "INC RaisTopico-dtAnoBase:" & glfAnoBase & ",Cópia Ano ")
            supCommitTrans()
            SaidaCopia()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Private Sub SaidaCopia()

        glfAnoBase = mskAnoBase.Text
        supLimpaForm(Form)
        supSMsgBox("Cópia concluída.", 64)

    End Sub

    ''' <summary>
    ''' The description is required only when a topic code has been typed; moving to the button bar
    ''' skips the check.
    ''' </summary>
    Public Sub txtdsTopico_Leave()

        Try

            If Not supValidaCampo(txtDsTopico) Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If
            If mskcdTopico.Text <> "" Then
                supCampoPreenchido(txtDsTopico)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Lists the months that already have verbas for the year and topic through the shared
    ''' supConsultaTabela lookup; the year and topic must be filled first. A chosen month is written
    ''' to the field, and TAB moves focus on so that mskMes_Leave loads the grid.
    ''' </summary>
    Public Sub mskMes_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            If Not supCampoPreenchido(mskAnoBase) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskcdTopico) Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Mês"
            glbNomeTabela = "RaisVerbaTopico"
            glbCampo = "[nrMes]"
            glbTamanhoColunas = "7"
            glbNomeColunas = "[Mês]"
            glbRetorno = "nrMes"

            ' DISTINCT gives each month once, however many verbas it holds.
            glbSQL = "SELECT DISTINCT nrmes " & vbCrLf &
                     "  FROM RaisVerbaTopico" & vbCrLf &
                     " WHERE dtAnoBase = " & glfAnoBase & vbCrLf &
                     "   AND cdTopico  = " & Val(mskcdTopico.Text)

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)


            If glbItemSelect <> "" Then
                mskMes.Text = glbItemSelect
                supVoltaCampo(mskMes)
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskMes)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Lists the topics of glfAnoBase by code. A choice fills the code, and LeituraTopico shows its
    ''' description before TAB moves on to mskcdTopico_Leave.
    ''' </summary>
    Public Sub mskcdTopico_ButtonClick()

        Try
            VB6Methods.DoEvents6()
            If Not supCampoPreenchido(mskAnoBase) Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Tópico"
            glbNomeTabela = "RaisTopico"
            glbCampo = "[cdTopico] [dsTopico]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTopico"

            ' Only the base year filters the list, so every topic of that year is offered in code
            ' order.
            glbSQL = "SELECT cdTopico, dsTopico " & vbCrLf &
                     "  FROM RaisTopico" & vbCrLf &
                     " WHERE dtAnoBase = " & glfAnoBase & vbCrLf &
                     " ORDER BY cdTopico"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdTopico.Text = glbItemSelect
                LeituraTopico()
                supVoltaCampo(mskcdTopico)
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdTopico)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

End Class
