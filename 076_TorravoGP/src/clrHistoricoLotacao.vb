' Maintains one employee contract's lotação history: each grid row ties a date to a Filial (F) or
' a Local (L) and to an agente nocivo code. Choosing an employee runs LeFuncionario, which calls
' ReabreArquivo to fill LocMovimento from HistoricoLotacao and HistoricoLotacaoInfMan, and then
' CarregaHistoricoLotacaoLOG to fill arrayLotacaoLOG from HistoricoLotacaoLOG. Both grids read
' their cells from these 1-based arrays through Fetch handlers, so any change to an array must be
' followed by setting Rows and calling Refresh. Saving validates the rows, then in one transaction
' deletes and re-inserts every stored row whose type is not E, logging each inserted row. Deleting
' removes every row of the contract from both tables.
Imports GP.DAO
Imports GP.Comum
Imports GP.Dominio
Imports GP.DAO.LayoutsESocial
Imports SULibrary
Imports SULibrary.SUClasses
Imports SULibrary.Enumeracoes
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Public Class clrHistoricoLotacao
    Inherits SUControlador

#Region "Declaracoes"
    ''' <summary>
    ''' Only its cdOrganograma is read here, as the organogram filter when LeituraLotacaoLocal looks
    ''' up the lotação of a Local.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Declared as Short but used as a flag. Form_Load sets it to True so that Form_Paint clears
    ''' the form and selects the first tab on the first paint only.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Recordset shared by LeFuncionario and ReabreArquivo, each of which closes it after reading.
    ''' Form_Unload closes it again under Resume Next, because by then it may already be closed or
    ''' may never have been opened.
    ''' </summary>
    Dim snpMovimentoFuncao As DAORecordset
    ''' <summary>
    ''' Backing store of trgMovimento. Element 0 is never shown, and grid row n is element n. campo1
    ''' is the date as dd/mm/yyyy, campo2 the status (S for HistoricoLotacao rows, otherwise the
    ''' inStatus of HistoricoLotacaoInfMan), campo3 the type F or L, campo4 the Filial or Local
    ''' code, campo5 and campo6 descriptive texts, campo7 the agente nocivo code and campo8 its
    ''' description.
    ''' </summary>
    Dim LocMovimento() As typQualquer
    ''' <summary>
    ''' ReabreArquivo resizes this to the same size as LocMovimento.
    ''' </summary>
    Dim ArrayAnterior() As typQualquer
    ''' <summary>
    ''' Filled by LeFuncionario from the selected employee's Funcionario row. It is reset to 0
    ''' before the read, so it stays 0 when no row is found.
    ''' </summary>
    Dim LocCdCargo As Short

    Dim LocCdFuncaoCargo As String = ""

    Dim locMsg As String = ""
    Dim locRetorno As Short
    Dim LocNivel As Short

    ''' <summary>
    ''' Loop counter used by ReabreArquivo. Grava and trgMovimento_Click declare their own local
    ''' locContador, which hides this field.
    ''' </summary>
    Dim locContador As Short
    Dim locDescricaoLog As String = ""
    Dim locLen As Short

    Dim locTabItens() As String
    ''' <summary>
    ''' Backing store of the read-only log grid trgMovimentoLOG, with the same 1-based layout as
    ''' LocMovimento: element 0 is unused and Rows equals the upper bound.
    ''' </summary>
    Dim arrayLotacaoLOG() As typLotacaoLOG

    Dim glfVoltaCelulaSemPreencher As Boolean

    ''' <summary>
    ''' One display row of the log grid, built by CarregaHistoricoLotacaoLOG. dtAte holds the
    ''' record's DtTransferencia. cdFilialLocal holds the Local or the Filial code, depending on
    ''' tpTransferencia. inOrigemLog holds a readable label rather than the numeric origin code.
    ''' </summary>
    Friend Structure typLotacaoLOG
        Dim cdUsuario As String
        Dim nmCompletoUsuario As String
        Dim dtLog As String
        Dim inOrigemLog As String
        Dim dtAte As String
        Dim inStatus As String
        Dim tpTransferencia As String
        Dim cdFilialLocal As Short
        Dim dsFilialLocal As String
        Dim Lotacao As String
        Dim cdAgenteNocivo As String
        Dim dsAgenteNocivo As String
        Dim DtHistorico As String
        Dim dtGravacao As String
    End Structure

#End Region

    ''' <summary>
    ''' Takes the employee from the name, matricula and contract fields. Its AposSelecaoCompleta
    ''' event drives the loading of both grids.
    ''' </summary>
    Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    Public WithEvents SSTab1 As ISUSSTab
    Public WithEvents trgMovimento As ISUGrid
    Public WithEvents trgMovimentoLOG As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
    Public WithEvents txtNmFuncionario As ISUMask

    ''' <summary>
    ''' Only passes the form to SUControlador. The selector and the grid data are set up in
    ''' Form_Load.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Evento do SSTab1"
    ''' <summary>
    ''' Puts focus in the grid of the tab now shown: tab 0 holds the editable history, and any other
    ''' tab holds the log grid.
    ''' </summary>
    Public Sub SSTab1_Click(ByRef PreviousTab As Short)

        On Error GoTo GP_Erro

        If SSTab1.Tab = 0 Then
            supVoltaCampo(trgMovimento)

        Else

            supVoltaCampo(trgMovimentoLOG)
        End If

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The log grid runs in virtual mode and pulls each cell from arrayLotacaoLOG by row and
    ''' column. Columns 1 to 14 map to the structure fields, and any other column leaves Value
    ''' unchanged. Column 5 is the Short code, converted to text on assignment.
    ''' </summary>
    Public Sub trgMovimentoLOG_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimentoLOG.Fetch

        On Error GoTo GP_Erro

        ' Negative row indexes can arrive from the grid; they are ignored rather than used to
        ' index the array.
        If Row < 0 Then Exit Sub

        Select Case col

            Case 1
                Value = arrayLotacaoLOG(Row).dtLog
            Case 2
                Value = arrayLotacaoLOG(Row).dtAte
            Case 3
                Value = arrayLotacaoLOG(Row).inStatus
            Case 4
                Value = arrayLotacaoLOG(Row).tpTransferencia
            Case 5
                Value = arrayLotacaoLOG(Row).cdFilialLocal
            Case 6
                Value = arrayLotacaoLOG(Row).dsFilialLocal
            Case 7
                Value = arrayLotacaoLOG(Row).Lotacao

            Case 8
                Value = arrayLotacaoLOG(Row).cdAgenteNocivo

            Case 9
                Value = arrayLotacaoLOG(Row).dsAgenteNocivo

            Case 10
                Value = arrayLotacaoLOG(Row).DtHistorico
            Case 11
                Value = arrayLotacaoLOG(Row).dtGravacao
            Case 12
                Value = arrayLotacaoLOG(Row).cdUsuario
            Case 13
                Value = arrayLotacaoLOG(Row).nmCompletoUsuario
            Case 14
                Value = arrayLotacaoLOG(Row).inOrigemLog

        End Select

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)

    End Sub
#End Region

#Region "BOTAO EXCLUI"
    ''' <summary>
    ''' Deletes the whole history of the current contract, in both HistoricoLotacao and
    ''' HistoricoLotacaoInfMan and for every tpTransferencia, E included. It then clears the form.
    ''' Cancelling the confirmation or lacking permission returns without touching the database.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        'rotina de exclusão da tela de historico
        If supConfirmaExclusao() = False Then
            Exit Sub
        End If

        Try

            ' The matricula mask may hold a check digit after a hyphen. The code joins the text
            ' before the last two characters with the last character, with Len6 giving the text
            ' length: "12345-6" becomes "12345" & "6" = 123456.
            If InStr(txtCdMatricula.Text, "-") <> 0 Then
                glbCdMatricula = CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)))
            Else
                glbCdMatricula = CDbl(Trim(txtCdMatricula.Text))
            End If
            ' glbSqContrato and glbCdMatricula are globals read by the SQL built below and by the
            ' log text.
            glbSqContrato = mskSqContrato.Text

            ' The permission check comes after the key parse, so an unparsable matricula goes to
            ' the outer Catch before any permission prompt.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If

            Try

                ' Both deletes and their log entries share one transaction: either both tables
                ' lose the contract's rows or neither does.
                supBeginTrans()

                If Not supCreateRecordset("DELETE " &
                                      "                                 FROM HistoricoLotacao " &
                                      "                                WHERE CdMatricula = " & glbCdMatricula & " AND SqContrato = " & glbSqContrato,
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                    ' A failed delete rolls back and leaves without clearing the form, so the user
                    ' still sees the data that was not deleted.
                    supRollBack()

                    Exit Sub

                End If

                ' An update-log entry is written after each delete succeeds, so the log records
                ' one entry per table.
                supLogAtualizacao(sbbButtonBar.Menu, "EXCHistoricoLotacao - Matrícula: " & glbCdMatricula & "; Contrato: " & glbSqContrato)

                If Not supCreateRecordset("DELETE " &
                                      "                             FROM HistoricoLotacaoInfMan " &
                                      "                            WHERE CdMatricula = " & glbCdMatricula & " AND SqContrato = " & glbSqContrato,
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                    supRollBack()

                    Exit Sub

                End If

                supLogAtualizacao(sbbButtonBar.Menu, "EXCHistoricoLotacaoInfMan - Matr: " & glbCdMatricula & "; Contr.: " & glbSqContrato)

                supCommitTrans()

            Catch Ex As Exception

                ' The inner handler only undoes the transaction and rethrows; reporting the error
                ' is left to the outer Catch.
                supRollBack()
                Throw

            End Try

            ' Runs only after a successful commit. A failed delete leaves through Exit Sub above
            ' and skips it.
            supLimpaForm(Form)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            ' The Finally resets the mouse pointer on every path that entered the outer Try,
            ' errors included.
            Screen6.MousePointer = 0

        End Try

    End Sub

#End Region

#Region "BOTAO GRAVA"
    ''' <summary>
    ''' Saves the grid in three stages. It checks dates with funValidaDatasGrid, then checks each
    ''' row's type and codes, and then, in one transaction, deletes the contract's rows with
    ''' tpTransferencia other than E from both tables and re-inserts every dated grid row. Rows with
    ''' status S go to HistoricoLotacao and get a log entry with origin 2. Every other status goes
    ''' to HistoricoLotacaoInfMan and gets origin 200.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim snpMovimentoFuncaoAtual As DAORecordset
        Dim locContador As Short

        ' Date order and duplicates are checked before any row check, and a failure puts focus
        ' back in the grid.
        If funValidaDatasGrid() = False Then
            supVoltaCampo(trgMovimento)
            Exit Sub
        End If

        Dim locSQL As String = ""

        ' Same matricula parse as in sbbButtonBar_Exclui: the hyphen before the check digit is
        ' dropped before converting.
        If InStr(txtCdMatricula.Text, "-") <> 0 Then
            glbCdMatricula = CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)))
        Else
            glbCdMatricula = CDbl(Trim(txtCdMatricula.Text))
        End If
        glbSqContrato = mskSqContrato.Text

        'verificar se existe algum registro com filial errada
        For locContador = 1 To UBound6(LocMovimento, 1)

            If LocMovimento(locContador).campo1 = "" Then
                Exit For

            Else

                If Trim(LocMovimento(locContador).campo3) <> "" Then
                    ' An empty type skips the Filial/Local check altogether. A non-empty type
                    ' other than F or L is rejected, and the cursor moves to column 3.
                    If (Trim(LocMovimento(locContador).campo3) = "F" Or Trim(LocMovimento(locContador).campo3) = "L") Then
                        If Trim(LocMovimento(locContador).campo3) = "F" Then
                            If Trim(LocMovimento(locContador).campo4) <> "" And LocMovimento(locContador).campo2 <> "I" Then
                                glbItemSelect = BuscaDescricao("Filial", LocMovimento(locContador).campo4,
                                                               "cdFilial", "NmFilial", "")
                                If glbItemSelect = "" Then
                                    supSMsgBox("Filial não cadastrada.", vbExclamation)
                                    ' Each rejection resets Rows and refreshes before moving the
                                    ' cursor, so the grid shows the current array contents when
                                    ' focus lands on the offending cell.
                                    trgMovimento.Rows = UBound6(LocMovimento, 1)
                                    trgMovimento.Refresh(0)

                                    trgMovimento.RowIndex = locContador
                                    trgMovimento.ColumnIndex = 4
                                    supVoltaCampo(trgMovimento)
                                    Exit Sub
                                End If
                            Else
                                ' Val of an empty or non-numeric code gives 0, so a blank code and
                                ' a code of 0 are both rejected.
                                If Val(LocMovimento(locContador).campo4) = 0 Then
                                    supSMsgBox("Não foi informado o código da Filial.", vbExclamation)
                                    trgMovimento.Rows = UBound6(LocMovimento, 1)
                                    trgMovimento.Refresh(0)

                                    trgMovimento.RowIndex = locContador
                                    trgMovimento.ColumnIndex = 4
                                    supVoltaCampo(trgMovimento)
                                    Exit Sub
                                End If
                            End If
                        End If
                        ' Same rule as for F rows, checked against the Local table through cdLocal
                        ' and dsLocal.
                        If Trim(LocMovimento(locContador).campo3) = "L" Then
                            If Trim(LocMovimento(locContador).campo4) <> "" And LocMovimento(locContador).campo2 <> "I" Then
                                glbItemSelect = BuscaDescricao("Local", LocMovimento(locContador).campo4,
                                                               "cdLocal", "dsLocal", "")
                                If glbItemSelect = "" Then
                                    supSMsgBox("Local não cadastrado.", vbExclamation)
                                    trgMovimento.Rows = UBound6(LocMovimento, 1)
                                    trgMovimento.Refresh(0)

                                    trgMovimento.RowIndex = locContador
                                    trgMovimento.ColumnIndex = 4
                                    supVoltaCampo(trgMovimento)
                                    Exit Sub
                                End If
                            Else
                                If Val(LocMovimento(locContador).campo4) = 0 Then
                                    supSMsgBox("Não foi informado o código do Local.", vbExclamation)
                                    trgMovimento.Rows = UBound6(LocMovimento, 1)
                                    trgMovimento.Refresh(0)

                                    trgMovimento.RowIndex = locContador
                                    trgMovimento.ColumnIndex = 4
                                    supVoltaCampo(trgMovimento)
                                    Exit Sub
                                End If
                            End If
                        End If

                    Else
                        supSMsgBox("Tipo do Histórico deve ser Filial ou Local.", vbExclamation)
                        trgMovimento.Rows = UBound6(LocMovimento, 1)
                        trgMovimento.Refresh(0)

                        trgMovimento.RowIndex = locContador
                        trgMovimento.ColumnIndex = 3
                        supVoltaCampo(trgMovimento)
                        Exit Sub
                    End If

                End If

                ' The agente nocivo code is required on every dated row. For rows that are not I,
                ' it must also exist in AgenteNocivo; Val strips the text before the lookup, so "
                ' 07" is searched as 7.
                If Trim(LocMovimento(locContador).campo7) <> "" And LocMovimento(locContador).campo2 <> "I" Then
                    glbItemSelect = BuscaDescricao("AgenteNocivo", CStr(Val(LocMovimento(locContador).campo7)),
                                                   "cdAgenteNocivo", "dsAgenteNocivo", "")
                    If glbItemSelect = "" Then
                        supSMsgBox("Agente Nocivo não cadastrado.", vbExclamation)
                        trgMovimento.Rows = UBound6(LocMovimento, 1)
                        trgMovimento.Refresh(0)

                        trgMovimento.RowIndex = locContador
                        trgMovimento.ColumnIndex = 7
                        supVoltaCampo(trgMovimento)
                        Exit Sub
                    End If
                Else
                    If Val(LocMovimento(locContador).campo7) = 0 Then
                        supSMsgBox("Não foi informado o código do Agente Nocivo.", vbExclamation)
                        trgMovimento.Rows = UBound6(LocMovimento, 1)
                        trgMovimento.Refresh(0)

                        trgMovimento.RowIndex = locContador
                        trgMovimento.ColumnIndex = 7
                        supVoltaCampo(trgMovimento)
                        Exit Sub
                    End If
                End If

            End If
        Next

        ' The hourglass is set only once validation has passed; the early returns above leave the
        ' pointer as it was.
        Screen6.MousePointer = 11

        ' From here on, any runtime error jumps to GP_ErroGrava. The GoTo statements below also
        ' route failed SQL calls there.
        On Error GoTo GP_ErroGrava

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = True Then

            supBeginTrans()

            ' Rows with tpTransferencia E are kept. ReabreArquivo loads only F and L rows, so the
            ' rows deleted here are the ones the grid can show, and the inserts below put them
            ' back.
            locSQL = "DELETE " &
                    "    FROM HistoricoLotacao " &
                    "   WHERE CdMatricula     = " & glbCdMatricula &
                    "     and SqContrato      = " & glbSqContrato & " " &
                    "     And tpTransferencia <> 'E'"
            If Not supCreateRecordset(locSQL,
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                GoTo GP_ErroGrava
            End If

            ' - Inserido o SQL abaixo para deleção da tabela HistoricoLotacaoInfMan.

            locSQL = "DELETE " &
                     "     FROM HistoricoLotacaoInfMan " &
                     "    WHERE CdMatricula     = " & glbCdMatricula &
                     "      AND SqContrato      = " & glbSqContrato & " " &
                     "      AND tpTransferencia <> 'E'"

            ' The same delete on the table that holds rows whose status is not S.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                GoTo GP_ErroGrava

            End If

            ' Unlike the validation loop, this loop visits every row and skips the blank ones
            ' instead of stopping at the first.
            For locContador = 1 To UBound6(LocMovimento, 1)

                ' Status S marks a row owned by HistoricoLotacao; any other status, empty
                ' included, takes the ElseIf branch to HistoricoLotacaoInfMan.
                If Trim(LocMovimento(locContador).campo1) <> "" And LocMovimento(locContador).campo2 = "S" Then

                    ' The history stays F or L by type. The contract transfers to itself, with
                    ' both admission and dismissal codes at 0 and the current company, and exactly
                    ' one of the Filial and Local columns holds the code.
                    locSQL = "INSERT INTO HistoricoLotacao " &
                               "(" &
                               "  CdMatricula, " &
                               "  sqContrato, " &
                               "  dtTransferencia, " &
                               "  TpTransferencia, " &
                               "  CdMatriculaTransf, " &
                               "  SqContratoTransf, " &
                               "  CdTipoAdmissao, " &
                               "  CdTipoDesligamento, " &
                               "  CdEmpresaTransf, " &
                               "  cdFilialTransf, " &
                               "  cdLocalTransf, " &
                               "  inTransferencia, " &
                               "  cdAgenteNocivo" &
                              ") " &
                             "VALUES " &
                              "("
                    locSQL = locSQL & glbCdMatricula

                    locSQL = locSQL & ", " & glbSqContrato

                    ' The dd/mm/yyyy grid date is written in mm/dd/yyyy between # marks, the date
                    ' literal form used by Jet/Access SQL: "05/03/2021" becomes #03/05/2021#.
                    locSQL = locSQL & ",#" & Format6(LocMovimento(locContador).campo1, "mm/dd/yyyy", 0, 0) & "#"

                    ' Any type other than L is stored as F. Validation has already rejected other
                    ' letters, except on rows whose type was left empty.
                    If LocMovimento(locContador).campo3 = "L" Then
                        locSQL = locSQL & ", """ & supDuplicaAspas("L") & """"
                    Else
                        locSQL = locSQL & ", """ & supDuplicaAspas("F") & """"
                    End If
                    ' CdMatriculaTransf and SqContratoTransf repeat the row's own keys.
                    locSQL = locSQL & ", " & glbCdMatricula

                    locSQL = locSQL & ", " & glbSqContrato


                    locSQL = locSQL & ", 0" 'CdTipoAdmissao

                    locSQL = locSQL & ", 0" 'cdTipoDesligamento
                    locSQL = locSQL & ", " & glbCdEmpresa

                    ' For L, cdFilialTransf is 0 and cdLocalTransf holds the code. For F the two
                    ' are swapped: a row of type F with code "12" stores 12 and 0.
                    If LocMovimento(locContador).campo3 = "L" Then

                        locSQL = locSQL & ", 0" 'cdFilialTransf
                        locSQL = locSQL & ", " & Val(LocMovimento(locContador).campo4) ' cdLocalTransf
                    Else
                        locSQL = locSQL & ", " & Val(LocMovimento(locContador).campo4) ' cdFilialTransf
                        locSQL = locSQL & ", 0" 'cdLocalTransf
                    End If

                    ' inTransferencia is always "O" for rows saved from this screen.
                    locSQL = locSQL & ", """ & supDuplicaAspas("O") & """" ' inTransferencia
                    ' CShort raises an error on a blank or non-numeric agente nocivo code, which
                    ' sends control to GP_ErroGrava. The InfMan insert uses Val instead, which
                    ' yields 0.
                    locSQL = locSQL & ", " & CShort(LocMovimento(locContador).campo7) 'cdAgenteNocivo
                    locSQL = locSQL & ")"

                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                        GoTo GP_ErroGrava

                    End If

                    ' Reads back the row just inserted by contract and date, so the log receives
                    ' the record as the database stored it.
                    locSQL = "SELECT * " &
                                "FROM HistoricoLotacao " &
                                "WHERE cdMatricula     = " & glbCdMatricula &
                                "  And sqContrato      = " & glbSqContrato &
                                "  and dtTransferencia = #" & Format6(LocMovimento(locContador).campo1, "mm/dd/yyyy", 0, 0) & "#"


                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenSnapshot, glbPlataforma,
                                          snpMovimentoFuncaoAtual) Then

                        ' A failed read-back returns at once and skips the rest of the loop, the
                        ' commit and the form clear.
                        Exit Sub
                    End If

                    DoEvents6()

                    If snpMovimentoFuncaoAtual.EOF = False Then

                        ' Origin 2 marks rows saved with status S. CarregaHistoricoLotacaoLOG
                        ' shows such entries as status S and looks their descriptions up again.
                        GravaHistoricoLotacaoLOG(snpMovimentoFuncaoAtual, 2)

                    End If

                    snpMovimentoFuncaoAtual.Close()

                ElseIf Trim(LocMovimento(locContador).campo1) <> "" And LocMovimento(locContador).campo2 <> "S" Then

                    'Cria o histórico enviado através da importação para efetivar a sua gravação depois.

                    locSQL = "INSERT INTO HistoricoLotacaoInfMan " &
                               "(" &
                                   "CdMatricula," &
                                   "SqContrato," &
                                   "DtTransferencia," &
                                   "TpTransferencia," &
                                   "CdMatriculaTransf," &
                                   "SqContratoTransf," &
                                   "CdEmpresaTransf," &
                                   "CdFilialTransf," &
                                   "dsFilialTransf," &
                                   "CdLocalTransf," &
                                   "dsLocalTransf," &
                                   "inTransferencia," &
                                   "cdAgenteNocivo, " &
                                   "dsAgenteNocivo, " &
                                   "inStatus " &
                               ") " &
                             "VALUES " &
                               "("
                    locSQL = locSQL & glbCdMatricula

                    locSQL = locSQL & ", " & glbSqContrato

                    locSQL = locSQL & ",#" & Format6(LocMovimento(locContador).campo1, "mm/dd/yyyy", 0, 0) & "#"

                    If LocMovimento(locContador).campo3 = "L" Then
                        locSQL = locSQL & ", """ & supDuplicaAspas("L") & """"
                    Else
                        locSQL = locSQL & ", """ & supDuplicaAspas("F") & """"
                    End If
                    locSQL = locSQL & ", " & glbCdMatricula

                    locSQL = locSQL & ", " & glbSqContrato

                    locSQL = locSQL & ", " & glbCdEmpresa

                    If LocMovimento(locContador).campo3 = "L" Then 'Local

                        locSQL = locSQL & ", 0"
                        locSQL = locSQL & ", """ & supDuplicaAspas(LocMovimento(locContador).campo5) & """"
                        locSQL = locSQL & ", " & Val(LocMovimento(locContador).campo4)
                        locSQL = locSQL & ", """ & supDuplicaAspas(LocMovimento(locContador).campo6) & """"

                    Else 'Filial
                        locSQL = locSQL & ", " & Val(LocMovimento(locContador).campo4)
                        locSQL = locSQL & ", """ & supDuplicaAspas(LocMovimento(locContador).campo5) & """"
                        locSQL = locSQL & ", 0"
                        locSQL = locSQL & ", """ & supDuplicaAspas(LocMovimento(locContador).campo6) & """"

                    End If

                    locSQL = locSQL & ", """ & supDuplicaAspas("O") & """" ' inTransferencia

                    ' Val turns a blank code into 0 here instead of raising an error.
                    locSQL = locSQL & ", " & Val(LocMovimento(locContador).campo7)

                    If LocMovimento(locContador).campo2 = "I" Then
                        locSQL = locSQL & ", """ & supDuplicaAspas(LocMovimento(locContador).campo8) & """"
                    Else
                        locSQL = locSQL & ", """ & supDuplicaAspas(Space(1)) & """"
                    End If
                    ' campo2 is saved as inStatus, so each row keeps its status when ReabreArquivo
                    ' reloads it.
                    locSQL = locSQL & ", """ & supDuplicaAspas(LocMovimento(locContador).campo2) & """"

                    locSQL = locSQL & ")"

                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                        GoTo GP_ErroGrava

                    End If

                    locSQL = "SELECT * " &
                                "FROM HistoricoLotacaoInfMan " &
                                "WHERE cdMatricula     =  " & glbCdMatricula &
                                "  AND sqContrato      =  " & glbSqContrato &
                                "  AND dtTransferencia = #" & Format6(LocMovimento(locContador).campo1, "mm/dd/yyyy", 0, 0) & "#"

                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.dbOpenSnapshot, glbPlataforma,
                                          snpMovimentoFuncaoAtual) Then

                        Exit Sub
                    End If

                    DoEvents6()

                    If snpMovimentoFuncaoAtual.EOF = False Then

                        ' Origin 200 tells CarregaHistoricoLotacaoLOG to take status and
                        ' descriptions from the log row itself rather than from lookups.
                        GravaHistoricoLotacaoLOG(snpMovimentoFuncaoAtual, 200)

                    End If

                    snpMovimentoFuncaoAtual.Close()

                End If

            Next

            ' Two update-log entries are written once per save, one per table, not once per row.
            supLogAtualizacao(sbbButtonBar.Menu, "INCHISTÓRICO LOTACAO - Matrícula: " & glbCdMatricula & "; Contrato: " & glbSqContrato)
            supLogAtualizacao(sbbButtonBar.Menu, "INCHIST.LOTACAO-INFMAN- Matrícula: " & glbCdMatricula & "; Contrato: " & glbSqContrato)

            ' The commit comes after every insert and log entry, so a failure earlier leaves this
            ' transaction uncommitted.
            supCommitTrans()

            supLimpaForm(Form)

            Screen6.MousePointer = 0

        End If

        On Error GoTo 0
        Exit Sub

GP_ErroGrava:

        ' supVerificaErro decides the recovery. A result of 1 retries the failing statement with
        ' Resume. A result of 2 falls out of the Select and clears the form. Any other result
        ' leaves at once.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            ' Case 2 has an empty body on purpose, so execution continues after End Select to
            ' clear the form and reset the pointer.
            Case 2 'Neste caso, a tela do sistema necessita ser encerrada!
            Case Else

                Exit Sub

        End Select

        supLimpaForm(Form)

        Screen6.MousePointer = 0

        Exit Sub

    End Sub

#End Region

#Region "BOTAO LIMPA"
    ''' <summary>
    ''' Empties both input fields and the grids through Limpa_form. Errors are reported rather than
    ''' raised.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo GP_Erro

        Call Limpa_form()

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)


    End Sub
#End Region

#Region "BOTAO CONSULTA ESPECIFICA"
    ''' <summary>
    ''' Opens the generic lookup, restricted to employees that have at least one HistoricoLotacao
    ''' row, and loads the chosen one into the selector. The button is disabled while the lookup
    ''' runs, so a second click cannot open another.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        On Error GoTo GP_Erro

        CmdBotaoConsultaEspecifica.Enabled = False

        Screen6.MousePointer = 11

        ' Platform 1 works on the database named by glbDataBaseEmpresa. Any other value goes
        ' through the ODBC connection string, and the field not used is blanked so the lookup sees
        ' only one source.
        If glbPlataforma = 1 Then

            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        glbTituloConsulta = "Historico Lotacao"
        glbNomeTabela = "HistoricoLotacao"

        ' glbCampo lists the searchable fields, glbNomeColunas and glbTamanhoColunas give the
        ' headers and widths of the three shown columns, and glbRetorno lists the values handed
        ' back on selection.
        glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"  'campos para busca de registros
        glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
        glbTamanhoColunas = "30 9 5 "
        glbRetorno = "cdmatricula sqContrato cdPessoa"

        ' DISTINCT together with the EXISTS subquery yields one line per contract with history,
        ' however many history rows that contract has.
        glbSQL = "SELECT DISTINCT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Pessoa.cdPessoa " &
                 "                        FROM Pessoa, Funcionario" &
                 "                       WHERE Pessoa.cdPessoa = Funcionario.cdPessoa" &
                 "                         AND EXISTS (" &
                 "                                       SELECT HistoricoLotacao.cdMatricula FROM HistoricoLotacao " &
                 "                                        WHERE (" &
                 "                                                 Funcionario.cdMatricula    = HistoricoLotacao.cdMatricula" &
                 "                                                 AND Funcionario.sqContrato = HistoricoLotacao.sqContrato" &
                 "                                              )" &
                 "                                    )"

        supConsultaTabela("", Nothing)


        CmdBotaoConsultaEspecifica.Enabled = True

        ' An empty glbItemSelect means the lookup was closed without a choice, and focus returns
        ' to the matricula field.
        If glbItemSelect <> "" Then

            ' supRetiraRetorno is called twice, giving matricula and then contract, and the person
            ' code is then read from what remains in glbItemSelect. Changing glbRetorno would
            ' change what these lines receive.
            glbCdMatricula = supRetiraRetorno()
            glbSqContrato = supRetiraRetorno()
            glbCdPessoa = CDbl(glbItemSelect)
            SelecaoFuncionario.CarregarFuncionario(
                 glbCdPessoa,
                 glbCdMatricula,
                 glbSqContrato)

        Else
            supVoltaCampo(txtCdMatricula)
            Exit Sub
        End If


        Screen6.MousePointer = 0

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)

    End Sub

#End Region

#Region "EVENTO FORM LOAD'"

    Public Sub Form_Load()

        On Error GoTo GP_Erro

        ' Binds the selector to the name, matricula and contract fields. It must exist before
        ' Form_Paint calls Limpa_form and before any selection event.
        SelecaoFuncionario =
            New clsSelecionarFuncionario(
                Form,
                txtNmFuncionario,
                txtCdMatricula,
                mskSqContrato,
                "",
                False)

        Screen6.MousePointer = 11

        ' Defers the first full clear to Form_Paint.
        locPrimeiraVez = True

        ' Gives LocMovimento a valid bound before Limpa_Grid and the Fetch handler touch it.
        ReDim LocMovimento(0)


        ' On desktop the form is sized to the main window, less a fixed margin.
        If supAmbienteDesktop() = True Then
            Form.Width = mdiPrincipal.Width - 300
        End If

        ajustaPropriedadesPadrao(Form)

        Call Limpa_Grid()

        Screen6.MousePointer = 0

        ' glbCdAtivo is a global; it is set to 0 each time this screen opens or is cleared.
        glbCdAtivo = 0

        glfVoltaCelulaSemPreencher = False

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)

    End Sub
#End Region

#Region "PROCEDIMENTOS"

    ''' <summary>
    ''' Resets both grids: the history grid gets one blank row through IncluiNovaLinha, and the log
    ''' grid gets none.
    ''' </summary>
    Private Sub Limpa_Grid()

        On Error GoTo GP_Erro

        ReDim LocMovimento(0)
        trgMovimento.Rows = 0
        ' After ReDim to 0, IncluiNovaLinha raises the bound to 1, so the grid shows one empty row
        ' ready for input.
        Call IncluiNovaLinha()

        ReDim arrayLotacaoLOG(0)
        trgMovimentoLOG.Rows = 0

        trgMovimentoLOG.Refresh(0)

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)


    End Sub

    ''' <summary>
    ''' Paint fires repeatedly; the flag limits the clear and the switch to tab 0 to the first
    ''' paint.
    ''' </summary>
    Public Sub Form_Paint()

        On Error GoTo GP_Erro

        If locPrimeiraVez = True Then

            locPrimeiraVez = False

            Call Limpa_form()

            TrocaTab(SSTab1, 0)

        End If

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Resume Next lets the selector be finalized even when the shared recordset is already closed
    ''' or was never opened.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        snpMovimentoFuncao.Close()

        SelecaoFuncionario.Finalize()

    End Sub


    ''' <summary>
    ''' Appends one blank element and shows it. Rows is set to the upper bound, so element 0 stays
    ''' hidden: a bound of 3 becomes 4 and the grid shows rows 1 to 4. The status column is made
    ''' editable because a new row has no status yet.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve LocMovimento(UBound6(LocMovimento, 1) + 1)
        trgMovimento.Rows = UBound6(LocMovimento, 1)
        trgMovimento.Column(2).Editable = True

        trgMovimento.Refresh(0)

    End Sub

    ''' <summary>
    ''' Reads cargo and função for the selected contract, then reloads the history grids. A failed
    ''' query returns before ReabreArquivo, so the grids keep their earlier contents.
    ''' </summary>
    Private Sub LeFuncionario()
        LocCdCargo = 0
        If Not supCreateRecordset("SELECT CdCargo, cdFuncaoCargo " &
                              "                         FROM Funcionario, Pessoa" &
                              "                        WHERE cdMatricula          = " & Val(SelecaoFuncionario.Matricula) &
                              "                          And SqContrato           = " & SelecaoFuncionario.Contrato &
                              "                          AND Funcionario.cdPessoa = Pessoa.cdPessoa ",
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpMovimentoFuncao) Then
            Exit Sub
        End If

        If snpMovimentoFuncao.EOF = False Then
            LocCdCargo = snpMovimentoFuncao("cdCargo").Value
            LocCdFuncaoCargo = snpMovimentoFuncao("cdFuncaoCargo").Value
        End If

        snpMovimentoFuncao.Close()

        ' Runs whether or not the employee row was found. Only a failed query skips it.
        ReabreArquivo()


    End Sub

    ''' <summary>
    ''' Returns "code-name" of the lotação for a Local within the organogram of
    ''' dadosSelecaoFuncionario, with the code formatted by GlbMascara. It returns an empty string
    ''' when the query fails or finds no row, and only the first row found is used.
    ''' </summary>
    Private Function LeituraLotacaoLocal(PLocal) As String

        Dim snpLeituraLotacaoLocal As DAORecordset

        LeituraLotacaoLocal = ""

        If Not supCreateRecordset("SELECT cdlotacao, nmLotacao " &
                              "                         FROM Lotacao " &
                              "                        WHERE CdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma &
                              "                          AND cdLocal       = " & PLocal,
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot,
                              glbPlataforma, snpLeituraLotacaoLocal) Then
            Exit Function
        End If

        If snpLeituraLotacaoLocal.EOF = False Then
            ' The code is masked before the hyphen and name are appended, so the result reads as
            ' the formatted lotação code, then "-", then nmLotacao.
            LeituraLotacaoLocal = supEditaMascara(CStr(snpLeituraLotacaoLocal("cdLotacao").Value), GlbMascara) & "-" & snpLeituraLotacaoLocal("nmLotacao").Value
        End If

        snpLeituraLotacaoLocal.Close()

    End Function

    ''' <summary>
    ''' Resets the employee fields and both grids. When the name and matricula fields are both
    ''' enabled, they are cleared together with the related globals and focus goes to the name.
    ''' Otherwise the fields are only re-enabled and focus goes to the matricula.
    ''' </summary>
    Private Sub Limpa_form()

        On Error GoTo GP_Erro

        DoEvents6()

        If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
            txtNmFuncionario.Clear()
            txtCdMatricula.Clear()
            mskSqContrato.Clear()
            glbnmFuncionario = ""
            glbCdMatricula = ""
            glbSqContrato = 0
            txtNmFuncionario.Enabled = True


            supVoltaCampo(txtNmFuncionario)
        Else

            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            supVoltaCampo(txtCdMatricula)
        End If

        ' Unlike Limpa_Grid, this leaves the history grid with no rows at all until an employee is
        ' chosen, and arrayLotacaoLOG is not resized; only the log grid's row count is set to 0.
        ReDim LocMovimento(0)

        trgMovimento.Rows = 0
        trgMovimentoLOG.Rows = 0
        trgMovimento.Refresh(0)

        '20/08/2007 ID:1182
        glbCdAtivo = 0

        ' Re-enables the lookup that SelecaoFuncionario_AposSelecao disabled.
        CmdBotaoConsultaEspecifica.Enabled = True

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Rebuilds LocMovimento from both history tables with a UNION that keeps only F and L rows,
    ''' newest date first. HistoricoLotacao rows come with status S and empty descriptions;
    ''' HistoricoLotacaoInfMan rows bring their own status and stored texts. It then locks the
    ''' status column and reloads the log grid.
    ''' </summary>
    Private Sub ReabreArquivo()

        ReDim LocMovimento(0)
        ReDim ArrayAnterior(0)
        ' The column lists of the two SELECTs must match in count and order. The literals '' and
        ' 'S' fill the description and status columns that HistoricoLotacao does not have. UNION
        ' also drops rows that are identical in both parts.
        If Not supCreateRecordset("SELECT CdMatricula,  SqContrato, DtTransferencia, TpTransferencia, CdMatriculaTransf, SqContratoTransf, " &
                              "                              CdEmpresaTransf, CdFilialTransf, '' AS dsFilialTransf, CdLocalTransf, '' AS dsLocalTransf, " &
                              "                              inTransferencia, cdAgenteNocivo, '' AS dsAgenteNocivo, 'S' AS inStatus " &
                              "                         FROM HistoricoLotacao " &
                              "                        WHERE (" &
                              "                                 tpTransferencia ='F' OR tpTransferencia = 'L'" &
                              "                              ) " &
                              "                           AND cdMatricula = " & Val(SelecaoFuncionario.Matricula) &
                              "                           AND sqContrato  = " & SelecaoFuncionario.Contrato &
                              "                         UNION " &
                              "                        SELECT cdMatricula, sqContrato, DtTransferencia, TpTransferencia, CdMatriculaTransf, SqContratoTransf, " &
                              "                               CdEmpresaTransf, CdFilialTransf, dsFilialTransf, CdLocalTransf, dsLocalTransf, inTransferencia, " &
                              "                               cdAgenteNocivo, dsAgenteNocivo, inStatus " &
                              "                          FROM HistoricoLotacaoInfMan " &
                              "                         WHERE (" &
                              "                                  tpTransferencia ='F' OR tpTransferencia = 'L'" &
                              "                               ) " &
                              "                           AND cdMatricula = " & Val(SelecaoFuncionario.Matricula) & " " &
                              "                           AND sqContrato  = " & SelecaoFuncionario.Contrato &
                              "                      ORDER BY DtTransferencia DESC ",
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot,
                              glbPlataforma, snpMovimentoFuncao) Then Exit Sub
        If snpMovimentoFuncao.EOF = False Then
            ' Moving to the last record before reading RecordCount makes the DAO snapshot count
            ' every record, not just those visited. MoveFirst then returns to the start.
            snpMovimentoFuncao.MoveLast(0)
            snpMovimentoFuncao.MoveFirst()
            ' Sizing to RecordCount gives one element per record from index 1, with index 0 left
            ' unused as everywhere else.
            ReDim LocMovimento(snpMovimentoFuncao.RecordCount)
            ReDim ArrayAnterior(snpMovimentoFuncao.RecordCount)
            For locContador = 1 To snpMovimentoFuncao.RecordCount
                'inicio linha grid
                LocMovimento(locContador).campo1 = Format6(snpMovimentoFuncao("DtTransferencia").Value, "dd/mm/yyyy", 0, 0)
                LocMovimento(locContador).campo2 = snpMovimentoFuncao("inStatus").Value
                LocMovimento(locContador).campo3 = snpMovimentoFuncao("tpTransferencia").Value
                '' Leitura da filial ou local
                If snpMovimentoFuncao("tpTransferencia").Value = "L" Then
                    LocMovimento(locContador).campo4 = snpMovimentoFuncao("cdLocalTransf").Value
                    ' For L rows that are not I, campo5 gets the Local description and campo6 the
                    ' lotação built by LeituraLotacaoLocal.
                    If snpMovimentoFuncao("inStatus").Value <> "I" Then
                        LocMovimento(locContador).campo5 = BuscaDescricao("Local", snpMovimentoFuncao("cdLocalTransf").Value, "cdLocal", "dsLocal", "")
                        '' Leitura da lotação
                        LocMovimento(locContador).campo6 = LeituraLotacaoLocal(snpMovimentoFuncao("cdLocalTransf").Value)
                    Else
                        LocMovimento(locContador).campo5 = snpMovimentoFuncao("dsFilialTransf").Value
                        LocMovimento(locContador).campo6 = snpMovimentoFuncao("dsLocalTransf").Value
                    End If
                Else
                    ' Any type other than L is treated as a Filial here. For rows that are not I,
                    ' campo6 is empty, since a Filial has no lotação text.
                    LocMovimento(locContador).campo4 = snpMovimentoFuncao("CdFilialTransf").Value
                    If snpMovimentoFuncao("inStatus").Value <> "I" Then
                        LocMovimento(locContador).campo5 = BuscaDescricao("Filial", snpMovimentoFuncao("CdFilialTransf").Value, "cdFilial", "nmFilial", "")
                        LocMovimento(locContador).campo6 = ""
                    Else
                        LocMovimento(locContador).campo5 = snpMovimentoFuncao("dsFilialTransf").Value
                        LocMovimento(locContador).campo6 = snpMovimentoFuncao("dsLocalTransf").Value
                    End If
                End If

                ' A null agente nocivo code leaves campo7 empty; Val then gives 0 for the lookup
                ' below.
                If Not (IsNull(snpMovimentoFuncao("cdAgenteNocivo").Value)) Then
                    LocMovimento(locContador).campo7 = snpMovimentoFuncao("cdAgenteNocivo").Value
                End If

                If snpMovimentoFuncao("inStatus").Value <> "I" Then

                    LocMovimento(locContador).campo8 = BuscaDescricao("AgenteNocivo", Val(LocMovimento(locContador).campo7),
                                                                                 "cdAgenteNocivo", "dsAgenteNocivo", "")

                Else
                    LocMovimento(locContador).campo8 = snpMovimentoFuncao("dsAgenteNocivo").Value

                End If

                snpMovimentoFuncao.MoveNext()


            Next
            ' Rows is set to the upper bound, which equals RecordCount. With no records, only a
            ' refresh is done, and the Rows value set earlier is kept.
            trgMovimento.Rows = UBound6(LocMovimento, 1)
            trgMovimento.Refresh(0)
        Else
            trgMovimento.Refresh(0)
        End If
        snpMovimentoFuncao.Close()

        ' Locks the status column after each load. trgMovimento_Click and trgMovimento_rowChange
        ' unlock it again for rows whose status is not S.
        trgMovimento.Column(2).Editable = False

        '20/08/2007 ID:1182
        Call CarregaHistoricoLotacaoLOG()

    End Sub

    'ID 10659
    Private Sub CarregaHistoricoLotacaoLOG()

        ' Rebuilds arrayLotacaoLOG from HistoricoLotacaoLOG for the selected contract, appending
        ' one element per record ordered by log date ascending and, within a log date, transfer
        ' date descending. Entries with origin 200 show the status and descriptions stored in the
        ' log, and entries with any other origin show status S and descriptions looked up now.
        ' This local recordset hides the field of the same name, so the shared one is untouched.
        Dim snpMovimentoFuncao As DAORecordset

        Dim locStatus As New VB6FixedString(10)

        ' Reset to bound 0 first, so a failed query leaves the array empty. The log grid's Rows is
        ' not updated on that path.
        ReDim arrayLotacaoLOG(0)

        If Not supCreateRecordset(
                "SELECT * " &
                "  FROM HistoricoLotacaoLOG " &
                " WHERE CdMatricula = " & Val(SelecaoFuncionario.Matricula) & " " &
                "   AND SqContrato  = " & SelecaoFuncionario.Contrato & " " &
                " ORDER BY dtLog , dtTransferencia DESC",
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenSnapshot,
                glbPlataforma, snpMovimentoFuncao) Then

            Exit Sub

        End If

        If snpMovimentoFuncao.EOF = False Then

            Do While snpMovimentoFuncao.EOF = False

                ' Each record grows the array by one, and the new element is always the one at the
                ' upper bound.
                ReDim Preserve arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1) + 1)

                arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).dtAte = snpMovimentoFuncao("DtTransferencia").Value

                ' Origin 200 marks entries written for rows saved to HistoricoLotacaoInfMan; every
                ' other origin is shown with status S.
                If snpMovimentoFuncao("inOrigemLog").Value <> 200 Then
                    arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inStatus = "S"
                Else
                    arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inStatus = snpMovimentoFuncao("inStatus").Value
                End If

                ' For entries that do not have origin 200, only the codes are taken from the log.
                ' Descriptions and the lotação come from the current Local, Filial and Lotacao
                ' tables, so they follow later renames.
                If snpMovimentoFuncao("inOrigemLog").Value <> 200 Then
                    If snpMovimentoFuncao("tpTransferencia").Value = "L" Then
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).tpTransferencia = "L"
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).cdFilialLocal =
                            snpMovimentoFuncao("cdLocalTransf").Value
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).dsFilialLocal =
                            BuscaDescricao("Local", snpMovimentoFuncao("cdLocalTransf").Value, "cdLocal", "dsLocal", "")

                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).Lotacao =
                            LeituraLotacaoLocal(
                                snpMovimentoFuncao("cdLocalTransf").Value)

                    Else
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).tpTransferencia = "F"
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).cdFilialLocal = snpMovimentoFuncao("CdFilialTransf").Value
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).dsFilialLocal =
                            BuscaDescricao("Filial", snpMovimentoFuncao("CdFilialTransf").Value, "cdFilial", "NmFilial", "")
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).Lotacao = ""
                    End If
                Else
                    ' For origin-200 entries the stored texts are used as saved. Lotacao takes
                    ' dsLocalTransf for both F and L rows.
                    arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).tpTransferencia = snpMovimentoFuncao("tpTransferencia").Value

                    If snpMovimentoFuncao("tpTransferencia").Value = "L" Then
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).tpTransferencia = "L"
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).cdFilialLocal = snpMovimentoFuncao("cdLocalTransf").Value
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).dsFilialLocal = snpMovimentoFuncao("dsLocalTransf").Value

                    Else
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).tpTransferencia = "F"
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).cdFilialLocal = snpMovimentoFuncao("CdFilialTransf").Value
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).dsFilialLocal = snpMovimentoFuncao("dsFilialTransf").Value
                    End If

                    arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).Lotacao = snpMovimentoFuncao("dsLocalTransf").Value

                End If

                arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).cdAgenteNocivo =
                    snpMovimentoFuncao("cdAgenteNocivo").Value

                ' Origin-200 entries with status M look the agente nocivo description up; other
                ' origin-200 statuses keep the stored text. All other origins always look it up.
                If snpMovimentoFuncao("inOrigemLog").Value <> 200 Then
                    arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).dsAgenteNocivo =
                      BuscaDescricao("AgenteNocivo", snpMovimentoFuncao("cdAgenteNocivo").Value,
                                     "cdAgenteNocivo", "dsAgenteNocivo", "")
                Else
                    If snpMovimentoFuncao("inStatus").Value = "M" Then
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).dsAgenteNocivo =
                          BuscaDescricao("AgenteNocivo", snpMovimentoFuncao("cdAgenteNocivo").Value,
                                         "cdAgenteNocivo", "dsAgenteNocivo", "")
                    Else
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).dsAgenteNocivo =
                            snpMovimentoFuncao("dsAgenteNocivo").Value
                    End If
                End If

                arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).DtHistorico =
                    snpMovimentoFuncao("DtHistorico").Value

                arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).dtGravacao =
                    snpMovimentoFuncao("dtGravacao").Value

                arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).cdUsuario =
                    snpMovimentoFuncao("cdUsuario").Value

                arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).nmCompletoUsuario =
                    snpMovimentoFuncao("nmCompletoUsuario").Value


                ' Turns the numeric origin into the label shown in column 14. A code not listed
                ' leaves the label empty.
                Select Case snpMovimentoFuncao("inOrigemLog").Value
                    Case 1
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Registro de Contrato"
                    Case 2
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Manutenção de Histórico de Lotação (S)"
                    Case 200
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Manutenção de Histórico de Lotação (I/M)"

                    Case 3
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Converte Histórico de Lotação"

                    Case 4
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Especial 020"

                    Case 5
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Lotação - Manutenção de Lotação"
                    Case 6
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Movimentação de Pessoal - Movimento de Históricos"
                    Case 7
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Transferência na Empresa - Origem"
                    Case 8
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Transferência na Empresa - Destino"
                    Case 9
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Transferência na Empresa - Destino 2"
                    Case 10
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Transferência de Filial"
                    Case 11
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Transferência de Históricos"
                    Case 12
                        arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).inOrigemLog = "Transferência de Lotação"
                End Select

                ' dtLog keeps the time, so entries made on the same day can still be told apart in
                ' column 1.
                arrayLotacaoLOG(UBound6(arrayLotacaoLOG, 1)).dtLog = Format6(snpMovimentoFuncao("dtLog").Value, "dd/mm/yyyy HH:MM:SS", 0, 0)

                snpMovimentoFuncao.MoveNext()

            Loop

        End If

        snpMovimentoFuncao.Close()

        ' Rows equals the count of records read, since element 0 is not shown.
        trgMovimentoLOG.Rows = UBound6(arrayLotacaoLOG, 1)

        trgMovimentoLOG.Refresh(0)

    End Sub

    Public Sub trgMovimento_Click()
        ' Acts as the history grid's cell-entry check. For a row with status S, the status cell
        ' cannot be entered and the cursor goes back to the date. Dates before 01/01/1900, dates
        ' repeated on another row and, for rows whose status is not S, dates on or after the
        ' earliest S date all send the cursor back to column 1. It finally redirects columns the
        ' row may not edit.
        On Error GoTo GP_Erro

        '20/08/2007 ID:1182
        If LocMovimento(trgMovimento.RowIndex).campo2 = "S" And trgMovimento.ColumnIndex = 2 Then
            trgMovimento.ColumnIndex = 1
            supVoltaCampo(trgMovimento)
            trgMovimento.Refresh(trgMovimento.RowIndex)
            Exit Sub
        End If

        ' A date before 1900 is rejected even while the cursor is still in the date column.
        If IsDate6(LocMovimento(trgMovimento.RowIndex).campo1) Then
            If CDate6(LocMovimento(trgMovimento.RowIndex).campo1) < CDate6("01/01/1900") Then
                supSMsgBox("Data inválida.", vbExclamation)
                trgMovimento.ColumnIndex = 1
                Exit Sub
            End If
        End If

        ' Leaving the date column requires a valid date, so the later columns are never filled on
        ' an undated row.
        If trgMovimento.ColumnIndex > 1 Then
            If IsDate6(LocMovimento(trgMovimento.RowIndex).campo1) = False Then
                supSMsgBox("Data inválida.", vbExclamation)
                trgMovimento.ColumnIndex = 1
                Exit Sub
            End If

            If CDate6(LocMovimento(trgMovimento.RowIndex).campo1) < CDate6("01/01/1900") Then
                supSMsgBox("Data inválida.", vbExclamation)
                trgMovimento.ColumnIndex = 1
                Exit Sub
            End If

            Dim locContador As Short
            ' Starts at Date.MaxValue so that any real date is smaller; if it is still MaxValue
            ' after the loop, no other S row was found and the last check is skipped.
            Dim locDtHistorico As Date = Date.MaxValue
            For locContador = 1 To UBound6(LocMovimento, 1)

                If LocMovimento(locContador).campo1 = "" Then
                    Exit For

                Else
                    ' The check matches equal date text on a different row. The yyyy/mm comparison
                    ' adds no further restriction, because equal text always gives equal months.
                    If LocMovimento(locContador).campo1 = LocMovimento(trgMovimento.RowIndex).campo1 And
                        Format6(LocMovimento(locContador).campo1, "yyyy/mm", 0, 0) = Format6(LocMovimento(trgMovimento.RowIndex).campo1, "yyyy/mm", 0, 0) And
                        locContador <> trgMovimento.RowIndex Then
                        supSMsgBox("Data já cadastrada.", vbExclamation)
                        trgMovimento.ColumnIndex = 1
                        Exit Sub
                    End If

                    ' Keeps the earliest date among the other S rows, but a candidate replaces the
                    ' current minimum only when it also falls in an earlier month. The scan stops
                    ' at the first row with an empty date.
                    If CDate(LocMovimento(locContador).campo1) < locDtHistorico And
                        Format6(LocMovimento(locContador).campo1, "yyyy/mm", 0, 0) < Format6(locDtHistorico, "yyyy/mm", 0, 0) And
                        locContador <> trgMovimento.RowIndex And
                        LocMovimento(locContador).campo2 = "S" Then

                        locDtHistorico = LocMovimento(locContador).campo1
                    End If

                End If

            Next

            If CDate(LocMovimento(trgMovimento.RowIndex).campo1) >= locDtHistorico And
                Format6(LocMovimento(trgMovimento.RowIndex).campo1, "yyyy/mm", 0, 0) >= Format6(locDtHistorico, "yyyy/mm", 0, 0) And
                LocMovimento(trgMovimento.RowIndex).campo2 <> "S" And
                locDtHistorico <> Date.MaxValue Then

                supSMsgBox("A data informada é maior ou igual à menor data de histórico com status 'S' (sistema).", vbExclamation)
                trgMovimento.ColumnIndex = 1
                Exit Sub

            End If

        End If

        ' Column 2 stays editable unless it already holds S. Columns 3 to 8 require a date on the
        ' row first.
        Select Case trgMovimento.ColumnIndex
            Case 2
                If trgMovimento.Text = "S" Then
                    trgMovimento.Column(2).Editable = False
                Else
                    trgMovimento.Column(2).Editable = True
                End If
            Case 3
                If LocMovimento(trgMovimento.RowIndex).campo1 = "" Then
                    trgMovimento.ColumnIndex = 1
                End If
            Case 4
                If LocMovimento(trgMovimento.RowIndex).campo1 = "" Then
                    trgMovimento.ColumnIndex = 1
                End If
            Case 5
                If LocMovimento(trgMovimento.RowIndex).campo1 = "" Then
                    trgMovimento.ColumnIndex = 1
                End If
                If LocMovimento(trgMovimento.RowIndex).campo2 <> "I" Then
                    trgMovimento.ColumnIndex = 4
                End If
            Case 6
                If LocMovimento(trgMovimento.RowIndex).campo1 = "" Then
                    trgMovimento.ColumnIndex = 1
                End If
                If LocMovimento(trgMovimento.RowIndex).campo2 <> "I" Then
                    trgMovimento.ColumnIndex = 5
                End If
            Case 7
                If LocMovimento(trgMovimento.RowIndex).campo1 = "" Then
                    trgMovimento.ColumnIndex = 1
                End If
            Case 8
                If LocMovimento(trgMovimento.RowIndex).campo1 = "" Then
                    trgMovimento.ColumnIndex = 1
                End If
                If LocMovimento(trgMovimento.RowIndex).campo2 <> "I" Then
                    trgMovimento.ColumnIndex = 7
                End If
        End Select



        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)


    End Sub

    ''' <summary>
    ''' Opens the lookup for the code column the cursor is in: column 4 searches Local or Filial
    ''' according to the row's type, and column 7 searches AgenteNocivo. Any other column opens
    ''' nothing.
    ''' </summary>
    Public Sub trgMovimento_ButtonClick()

        On Error GoTo GP_Erro

        ' Cleared first, so a value left over from an earlier lookup is not taken as a fresh
        ' choice.
        glbItemSelect = ""

        ' Same source choice as in CmdBotaoConsultaEspecifica_Click: the database name on platform
        ' 1, otherwise the ODBC connect string.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        Select Case trgMovimento.ColumnIndex
            Case 4
                ' 13/5/2003 - Não permite buscar no banco para Filial
                '             que possui valor ZERO. CHamado 84592
                If LocMovimento(trgMovimento.RowIndex).campo3 = "L" Then
                    ' A row whose type is not L, blank included, searches Filial.
                    Call ConsultaTabela("Local", "")
                Else
                    Call ConsultaTabela("Filial", "")
                End If

                ' The cursor is moved to the description-side column before the choice is applied.
                trgMovimento.ColumnIndex = 6
                trgMovimento.Refresh(0)
            Case 7
                'Busca no bd
                Call ConsultaTabela("AgenteNocivo", "")
                trgMovimento.ColumnIndex = 8
                trgMovimento.Refresh(0)
        End Select

        ' When something was chosen, supTGItemSelect applies it to the grid and a simulated Tab
        ' moves the cursor on. glbItemSelect is then reset to Null6 so later code does not reuse
        ' the choice.
        If glbItemSelect <> "" Then
            supTGItemSelect(trgMovimento)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Virtual-mode cell source for the history grid. Columns 2 to 8 are trimmed, while the date in
    ''' column 1 is passed as stored, and any other column leaves Value unchanged.
    ''' </summary>
    Public Sub trgMovimento_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimento.Fetch


        On Error GoTo GP_Erro
        Select Case col

            Case 1
                Value = LocMovimento(Row).campo1
            Case 2
                Value = Trim(LocMovimento(Row).campo2)
            Case 3
                Value = Trim(LocMovimento(Row).campo3)
            Case 4
                Value = Trim(LocMovimento(Row).campo4)
            Case 5
                Value = Trim(LocMovimento(Row).campo5)
            Case 6
                Value = Trim(LocMovimento(Row).campo6)
            Case 7
                Value = Trim(LocMovimento(Row).campo7)
            Case 8
                Value = Trim(LocMovimento(Row).campo8)
        End Select

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)


    End Sub

    ''' <summary>
    ''' The Row argument is ignored: a new row is always appended after the last one.
    ''' </summary>
    Public Sub trgMovimento_RowInsert(ByVal Row As Integer)

        On Error GoTo GP_Erro

        Call IncluiNovaLinha()

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)

        On Error GoTo GP_Erro

        ' Key handling is delegated to the shared grid routine.
        supTGKeyPress(trgMovimento, KeyAscii)

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)


    End Sub

    Public Sub trgMovimento_Leave()

        On Error GoTo GP_Erro

        ' Validation on leaving the grid is delegated to the shared routine.
        supValidaCampo(trgMovimento)

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)


    End Sub

    ''' <summary>
    ''' Re-applies the status-column lock when the row changes while the cursor is in column 2, so
    ''' an S row reached from another row cannot be edited there.
    ''' </summary>
    Public Sub trgMovimento_rowChange() Handles trgMovimento.RowChange

        On Error GoTo GP_Erro

        Select Case trgMovimento.ColumnIndex
            Case 2
                If LocMovimento(trgMovimento.RowIndex).campo2 = "S" Then
                    trgMovimento.Column(2).Editable = False
                Else
                    trgMovimento.Column(2).Editable = True
                End If

        End Select
        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Accepts every edit: the body sets nothing and never sets Cancel, so no per-cell check runs
    ''' when a cell is committed.
    ''' </summary>
    Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate

        Dim locAux As String = ""
        On Error GoTo GP_Erro

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Sets which columns can be edited and which show lookup buttons for a given status. S or
    ''' empty locks the description columns 5, 6 and 8 and shows lookup buttons on code columns 4
    ''' and 7. M does the same but keeps the status column editable. Any other value makes columns 2
    ''' to 8 freely editable with no lookup buttons.
    ''' </summary>
    Private Sub HabilitaColunas(ByVal parStatus As String)
        'Habilita as colunas indicadas conforme registro selecionado no sistema importado

        If parStatus = "S" Or parStatus = "" Then
            ' A non-zero upper bound counts as True here, so with status "" the status column is
            ' editable only when the grid has at least one row.
            If parStatus = "" And UBound6(LocMovimento, 1) Then
                trgMovimento.Column(2).Editable = True
            Else
                trgMovimento.Column(2).Editable = False
            End If
            trgMovimento.Column(5).Editable = False
            trgMovimento.Column(6).Editable = False
            trgMovimento.Column(8).Editable = False
            trgMovimento.Column(4).HelpButton = True
            trgMovimento.Column(7).HelpButton = True

        ElseIf parStatus = "M" Then
            trgMovimento.Column(2).Editable = True
            trgMovimento.Column(5).Editable = False
            trgMovimento.Column(6).Editable = False
            trgMovimento.Column(8).Editable = False
            trgMovimento.Column(4).HelpButton = True
            trgMovimento.Column(7).HelpButton = True
        Else
            trgMovimento.Column(2).Editable = True
            trgMovimento.Column(3).Editable = True
            trgMovimento.Column(3).HelpButton = False
            trgMovimento.Column(4).Editable = True
            trgMovimento.Column(4).HelpButton = False
            trgMovimento.Column(5).Editable = True
            trgMovimento.Column(5).HelpButton = False
            trgMovimento.Column(6).Editable = True
            trgMovimento.Column(6).HelpButton = False
            trgMovimento.Column(7).Editable = True
            trgMovimento.Column(7).HelpButton = False
            trgMovimento.Column(8).Editable = True
            trgMovimento.Column(8).HelpButton = False
        End If

    End Sub

    ''' <summary>
    ''' Returns False, shows a message and moves to the failing row when a date is before 01/01/1900
    ''' or equals the date on the row just above it. Only neighbouring rows are compared: in
    ''' 10/05/2020, 01/01/2020, 10/05/2020 no repeat is found.
    ''' </summary>
    Private Function funValidaDatasGrid() As Boolean

        Dim locLinha As Short
        Dim locDtAnt As String = ""
        funValidaDatasGrid = True


        ' A lone first row is checked for the 1900 floor here. With more rows, the loop below
        ' checks rows 2 onward, each against the row before it.
        If UBound6(LocMovimento, 1) = 1 And LocMovimento(1).campo1 <> "" Then

            If CDate6(LocMovimento(1).campo1) < CDate6("01/01/1900") Then
                supSMsgBox("Data inválida.", vbExclamation)
                funValidaDatasGrid = False
                trgMovimento.RowIndex = 1
                Exit Function
            End If
        End If

        For locLinha = 2 To UBound6(LocMovimento, 1)
            locDtAnt = LocMovimento(locLinha - 1).campo1
            ' Two rows with the same date in a row block the save. A blank date equal to a blank
            ' date above it is also reported as repeated.
            If LocMovimento(locLinha).campo1 = locDtAnt And
                Format6(LocMovimento(locLinha).campo1, "yyyy/mm", 0, 0) = Format6(locDtAnt, "yyyy/mm", 0, 0) Then

                supSMsgBox("Não é possível gravar, pois a data " & locDtAnt &
                           " está sendo informada em mais de um registro.", vbExclamation)

                funValidaDatasGrid = False
                trgMovimento.RowIndex = locLinha
                Exit Function
            Else
                ' The 1900 floor is applied only to text that parses as a date.
                If IsDate6(LocMovimento(locLinha).campo1) Then
                    If CDate6(LocMovimento(locLinha).campo1) < CDate6("01/01/1900") Then
                        supSMsgBox("Data inválida.", vbExclamation)

                        funValidaDatasGrid = False
                        trgMovimento.RowIndex = locLinha
                        Exit Function
                    End If
                End If
            End If
        Next

    End Function

    Public Sub trgMovimento_Enter()


        On Error GoTo GP_Erro

        ' Entering the grid is delegated to the shared focus routine.
        supTGGotFocus(trgMovimento)

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)


    End Sub
#End Region

#Region "EVENTO DA SELECAO"
    ''' <summary>
    ''' Runs once the selector has a full employee key. It loads the cargo data and both history
    ''' grids, then disables the lookup button until the form is cleared.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        Call LeFuncionario()

        CmdBotaoConsultaEspecifica.Enabled = False

        supVoltaCampo(trgMovimento)

        ' Shows the employee's situation through the selector at the given position.
        SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

    End Sub
#End Region

#Region "EVENTOS DE MUDANCA ABA"
    ''' <summary>
    ''' Vetoes a tab switch when ValidaTab rejects the current tab. Cancel is the only thing
    ''' changed, so the user stays where they were.
    ''' </summary>
    Public Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        On Error GoTo GP_Erro

        If ValidaTab(Form, SSTab1) = False Then
            Cancel = True
        End If

        On Error GoTo 0
        Exit Sub

GP_Erro:

        supTrataErro(Err, Nothing)

    End Sub

#End Region


End Class
