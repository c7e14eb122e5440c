' Keeps, for one competence month, the lists of verba codes stored by record type in a single
' table, and shows them in three grids on separate tabs. Each grid is virtual: its cells are read
' from an array buffer (loctab1, loctab2, loctab3), and row insert and delete events resize that
' buffer. The flow is: the month is entered or picked, subLeitura loads record types 1, 2 and 3,
' each cell edit is checked in CellValidate, and Grava rechecks everything and rewrites the month
' in one transaction. Grava also adds fixed code/type pairs that are missing, and Exclui removes
' every row of the month. subLeitura does nothing until the first Paint has cleared the form, and
' the month field stays locked after a read until Limpa unlocks it.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports SUControls.Desenho
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Controller for the verba parametrization form. The form passes itself to the base controller,
''' and the public handlers below react to its grids, tab strip, button bar and month field.
''' </summary>
Public Class clrParametrizacaoVerbasT
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Tab indices of tab1. Each index matches one grid and one buffer: 0 is TrueGrid1/loctab1, 1
    ''' is TrueGrid2/loctab2, 2 is TrueGrid3/loctab3.
    ''' </summary>
    Const ABA_Truegrid1 As Short = 0
    Const ABA_Truegrid2 As Short = 1
    Const ABA_Truegrid3 As Short = 2
    ''' <summary>
    ''' Lotation mask looked up in Form_Load for the main organogram.
    ''' </summary>
    Dim glfMascara As String = ""
    ''' <summary>
    ''' Organogram code copied from glbcdOrganogramaPrincipal in Form_Load and used to look up
    ''' glfMascara.
    ''' </summary>
    Dim glfCdOrganograma As Int16
    ''' <summary>
    ''' Set in Form_Load and cleared by the first Form_Paint. While it is True, subLeitura returns
    ''' at once, so nothing is read before the form has been cleared.
    ''' </summary>
    Dim glfInPrimeiraVez As Boolean
    ''' <summary>
    ''' Name of the active control, recorded when a grid gets focus or a tab is clicked.
    ''' funInVerbaJaInformada uses it to choose the buffer to scan, so it must hold "TrueGrid1",
    ''' "TrueGrid2" or "TrueGrid3" when a cell is validated.
    ''' </summary>
    Private glfNomeGrid As String = ""
    ''' <summary>
    ''' Category code returned by Procuraverba with "C" during Grava's checks. It holds the value
    ''' for the row being checked.
    ''' </summary>
    Dim glfTpCategoria As String = ""
    ''' <summary>
    ''' Row buffers for the three grids. Rows run from index 1 to UBound6 and index 0 is never
    ''' shown. campo1 holds the verba code as typed and campo2 holds its description from
    ''' Procuraverba.
    ''' </summary>
    Dim loctab1() As typQualquer
    Dim loctab2() As typQualquer
    Dim loctab3() As typQualquer
    ''' <summary>
    ''' Fixed pairs filled in Form_Load. campo1 is a verba code and campo2 is the CD_TIPO_REGISTRO
    ''' under which Grava makes sure that code exists.
    ''' </summary>
    Dim locVerbasfixas() As typQualquer
    ''' <summary>
    ''' Recordset shared by every query in the class. Each use closes it in a Finally block before
    ''' the next query reuses the field.
    ''' </summary>
    Private snpWk As VBLibrary.DAORecordset
    ''' <summary>
    ''' Value written to CD_TIPO_CALCULO on every row that Grava inserts.
    ''' </summary>
    Private Const loctipocalculo As Int16 = 9

    ''' <summary>
    ''' Tells whether another row of the named grid's buffer already holds the same code as
    ''' parcdFundo. The row at parNrLinhaAtual is skipped so the cell being validated does not match
    ''' itself. Codes are compared with Val, so "015" and "15" count as the same code. For example,
    ''' with loctab2 rows 1 = "15" and 2 = "15", a call for row 2 finds row 1 and returns True.
    ''' </summary>
    Private Function funInVerbaJaInformada(ByVal parcdFundo As String, ByVal parCD_VERBA As String, ByVal _
parNrLinhaAtual As Int16, ByVal parNmgrid As String) As Boolean
        Try
            'VERIFICA F9 INF EM LINHAS ANTERIORES
            Dim intxx As Int16
            ' The buffer is chosen by control name. If the name matches no grid, nothing is
            ' scanned and the result is False.
            Select Case parNmgrid
                Case "TrueGrid1"
                    For intxx = 1 To UBound6(loctab1, 1)
                        If intxx <> parNrLinhaAtual Then
                            If Val(loctab1(intxx).campo1) = Val(parcdFundo) Then
                                funInVerbaJaInformada = True
                                Exit Function
                            End If
                        End If
                    Next
                Case "TrueGrid2"
                    For intxx = 1 To UBound6(loctab2, 1)
                        If intxx <> parNrLinhaAtual Then
                            If Val(loctab2(intxx).campo1) = Val(parcdFundo) Then
                                funInVerbaJaInformada = True
                                Exit Function
                            End If
                        End If
                    Next
                Case "TrueGrid3"
                    For intxx = 1 To UBound6(loctab3, 1)
                        If intxx <> parNrLinhaAtual Then
                            If Val(loctab3(intxx).campo1) = Val(parcdFundo) Then
                                funInVerbaJaInformada = True
                                Exit Function
                            End If
                        End If
                    Next
            End Select
            funInVerbaJaInformada = False '...Senão
        Catch exc As Exception
            supTrataErro(Err, Nothing)
            funInVerbaJaInformada = False
        End Try
    End Function
    ''' <summary>
    ''' On the first paint after Form_Load, clears the form once and drops the first-time flag. This
    ''' allows later month reads in subLeitura.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If glfInPrimeiraVez = True Then
                supLimpaForm(Form)
                glfInPrimeiraVez = False
            End If
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every row of the table whose DT_INICIO_VALIDADE is the first day of the month in
    ''' mskDtCompetencia, whatever its record type, so the fixed pairs are removed too. The order
    ''' is: check the date, confirm, check authorization, check that rows exist, delete in a
    ''' transaction, then clear the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try
            'VERIFICA SE DATA FOI INFORMADA
            If Not ValidaData_Suplementar(mskDtCompetencia, "Início de Validade", True) Then
                Exit Sub
            End If
            ' If the user answers No, nothing runs. The authorization check happens only after
            ' confirmation.
            If supFMsgBox("M0002 - Confirma a exclusão?", vbQuestion + vbYesNo, 0) = vbNo Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If
            '...Verifica se já existe verba para a data informada
            Dim LocWk1 = "SELECT TOP 1 NULL" & vbNewLine &
                "                FROM SELLEBEX_VERBA_TOTALIZADORA " & vbNewLine &
                "                WHERE DT_INICIO_VALIDADE = '" & Format6(("01/" & mskDtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "'"
            ' A one-row probe for the month. Prefixing "01/" to the month/year text gives the
            ' first day of the month, and Format6 renders it month-first for the query.
            If Not supCreateRecordset(LocWk1, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpWk) Then
                Exit Sub
            End If
            Try
                ' If the month has no rows, the method returns without a message. The Finally
                ' still closes snpWk.
                If snpWk.EOF Then
                    Exit Sub
                End If
            Finally
                snpWk.Close()
            End Try

            '...Exclui Verba

            LocWk1 = "DELETE" & vbNewLine &
                "                FROM SELLEBEX_VERBA_TOTALIZADORA " & vbNewLine &
                "                WHERE DT_INICIO_VALIDADE = '" & Format6(("01/" & mskDtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "'"
            ' The delete runs inside a transaction. A False result rolls back and returns, and an
            ' exception rolls back and is rethrown to the outer Catch, which reports it.
            supBeginTrans()
            Try
                If Not supCreateRecordset(LocWk1, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.tpExecute, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
            Catch
                supRollback()
                Throw
            End Try
            ' Only after commit is the form cleared through supLimpaForm.
            supCommitTrans()
            supLimpaForm(Form)
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the month. It first rechecks all three buffers and stops at the first problem, placing
    ''' the cursor on the offending row. After that it checks authorization, deletes record types 1,
    ''' 2, 3 and 10 for the month, and reinserts them from the buffers. Finally it adds any fixed
    ''' pair not yet present, all in one transaction. On success it calls Limpa.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            '...VALIDA SE EXISTE ALGUMA LINHA AINDA SEM DADOS
            If loctab1(1).campo1 = "" Then
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                supVoltaCampo(TrueGrid1)
                '...Posiciona 1a linha
                TrueGrid1.RowIndex = 1
                TrueGrid1.ColumnIndex = 1
                Exit Sub
            End If
            '*****************************
            If loctab2(1).campo1 = "" Then
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                supVoltaCampo(TrueGrid2)
                '...Posiciona 1a linha
                TrueGrid2.RowIndex = 1
                TrueGrid2.ColumnIndex = 1

                Exit Sub
            End If
            '*****************************
            If loctab3(1).campo1 = "" Then
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                supVoltaCampo(TrueGrid3)
                '...Posiciona 1a linha
                TrueGrid3.RowIndex = 1
                TrueGrid3.ColumnIndex = 1
                Exit Sub
            End If
            ' Scans tab 1 rows until the first blank code, so rows after a blank are neither
            ' checked nor blocked. Each code must exist, be of category P or V, and appear only
            ' once.
            For x = 1 To UBound6(loctab1, 1) 'B1
                If loctab1(x).campo1 = "" Then
                    Exit For
                End If
                ' BuscaDescricao returns an empty string when the code is not in the Verba lookup.
                ' That case stops the save on row x.
                glbItemSelect = BuscaDescricao("Verba", loctab1(x).campo1, "CdVerba", "dsVerba", "")
                If glbItemSelect = "" Then
                    supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation)
                    TrueGrid1.RowIndex = x
                    TrueGrid1.ColumnIndex = 1
                    supVoltaCampo(TrueGrid1)
                    Exit Sub
                End If
                'VERIFICA SE CATEGORIA DA VERBA É DE PROVENTOS OU VANTAGENS
                glfTpCategoria = Procuraverba(Val(loctab1(x).campo1), "C")
                If glfTpCategoria <> "P" And glfTpCategoria <> "V" Then
                    supSMsgBox("Verba informada não é de categoria 'Proventos ou Vantagens'.", MsgBoxStyle.Information)
                    TrueGrid1.RowIndex = x
                    TrueGrid1.ColumnIndex = 1
                    supVoltaCampo(TrueGrid1)
                    Exit Sub
                End If
                ' Looks for a later row with the same code. For example, with codes 10, 20, 10,
                ' the pass for x = 1 finds y = 3 and moves the cursor to row 3.
                For y = x To UBound6(loctab1, 1)  'Verifica Se foi informada mais de uma vez
                    If Val(loctab1(y).campo1) = Val(loctab1(x).campo1) And y <> x Then
                        supSMsgBox("Verba já Informada.", MsgBoxStyle.Exclamation)
                        TrueGrid1.RowIndex = y
                        TrueGrid1.ColumnIndex = 1
                        supVoltaCampo(TrueGrid1)
                        Exit Sub
                    End If
                Next
            Next

            ' Same checks for tab 2, except that the category must be F.
            For x = 1 To UBound6(loctab2, 1)
                If loctab2(x).campo1 = "" Then
                    Exit For
                End If
                glbItemSelect = BuscaDescricao("Verba", loctab2(x).campo1, "CdVerba", "dsVerba", "")
                If glbItemSelect = "" Then
                    supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation)
                    TrueGrid2.RowIndex = x
                    TrueGrid2.ColumnIndex = 1
                    supVoltaCampo(TrueGrid2)
                    Exit Sub
                End If
                'VERIFICA SE CATEGORIA DA VERBA É FORMADORA
                glfTpCategoria = Procuraverba(Val(loctab2(x).campo1), "C")
                If glfTpCategoria <> "F" Then
                    supSMsgBox("Verba informada não é de categoria 'Formadora'.", MsgBoxStyle.Information)
                    TrueGrid2.RowIndex = x
                    TrueGrid2.ColumnIndex = 1
                    supVoltaCampo(TrueGrid2)
                    Exit Sub
                End If

                For y = x To UBound6(loctab2, 1)  'Verifica Se foi informada mais de uma vez
                    If Val(loctab2(y).campo1) = Val(loctab2(x).campo1) And y <> x Then
                        supSMsgBox("Verba já Informada.", MsgBoxStyle.Exclamation)
                        TrueGrid2.RowIndex = y
                        TrueGrid2.ColumnIndex = 1
                        supVoltaCampo(TrueGrid2)
                        Exit Sub
                    End If
                Next
            Next
            ' Same checks for tab 3, which also requires category F.
            For x = 1 To UBound6(loctab3, 1)
                If loctab3(x).campo1 = "" Then
                    Exit For
                End If
                glbItemSelect = BuscaDescricao("Verba", loctab3(x).campo1, "CdVerba", "dsVerba", "")
                If glbItemSelect = "" Then
                    supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation)
                    TrueGrid3.RowIndex = x
                    TrueGrid3.ColumnIndex = 1
                    supVoltaCampo(TrueGrid3)
                    Exit Sub
                End If
                'VERIFICA SE CATEGORIA DA VERBA É FORMADORA
                glfTpCategoria = Procuraverba(Val(loctab3(x).campo1), "C")
                If glfTpCategoria <> "F" Then
                    supSMsgBox("Verba informada não é de categoria 'Formadora'.", MsgBoxStyle.Information)
                    TrueGrid3.RowIndex = x
                    TrueGrid3.ColumnIndex = 1
                    supVoltaCampo(TrueGrid3)
                    Exit Sub
                End If
                For y = x To UBound6(loctab3, 1)  'Verifica Se foi informada mais de uma vez
                    If Val(loctab3(y).campo1) = Val(loctab3(x).campo1) And y <> x Then
                        supSMsgBox("Verba já Informada.", MsgBoxStyle.Exclamation)
                        TrueGrid3.RowIndex = y
                        TrueGrid3.ColumnIndex = 1
                        supVoltaCampo(TrueGrid3)
                        Exit Sub
                    End If
                Next
            Next
            '***************************************************************
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If
            '...Exclui Verba
            supBeginTrans()
            ' Any exception inside this block rolls back and is rethrown, so no partial month is
            ' committed.
            Try
                ' Only types 1, 2, 3 and 10 are removed. Rows of the fixed pair types stay, and
                ' the loop further down inserts only the fixed pairs that are missing.
                If Not supCreateRecordset("DELETE * FROM SELLEBEX_VERBA_TOTALIZADORA " & " WHERE DT_INICIO_VALIDADE = #" & Format6(("01/" & mskDtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#" & " AND CD_TIPO_REGISTRO IN(1, 2, 3, 10)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.tpExecute, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                ' Tab 1 codes are written twice: first here as type 10, then by the next loop as
                ' type 1. Blank rows are skipped.
                For x = 1 To UBound6(loctab1, 1)  'B3
                If loctab1(x).campo1 <> "" Then
                    If Not supCreateRecordset("INSERT INTO SELLEBEX_VERBA_TOTALIZADORA (" & "CD_TIPO_REGISTRO, " & "CD_VERBA, " & "DT_INICIO_VALIDADE, " & "CD_TIPO_CALCULO " & ") VALUES (" & "10, " & Val(loctab1(x).campo1) & ", " & "#" & Format6(("01/" & mskDtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#," & loctipocalculo & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                          TipoRecordset.tpExecute, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If
            Next
                '*****************************
                For x = 1 To UBound6(loctab1, 1) 'B3
                ' Second pass over tab 1, written as record type 1.
                If loctab1(x).campo1 <> "" Then
                    If Not supCreateRecordset("INSERT INTO SELLEBEX_VERBA_TOTALIZADORA (" & "CD_TIPO_REGISTRO, " & "CD_VERBA, " & "DT_INICIO_VALIDADE, " & "CD_TIPO_CALCULO " & ") VALUES (" & "1, " & Val(loctab1(x).campo1) & ", " & "#" & Format6(("01/" & mskDtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#," & loctipocalculo & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                          TipoRecordset.tpExecute, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If
            Next
                '*****************************
                For x = 1 To UBound6(loctab2, 1)  'B3
                ' Tab 2 codes are written as record type 2.
                If loctab2(x).campo1 <> "" Then
                    If Not supCreateRecordset("INSERT INTO SELLEBEX_VERBA_TOTALIZADORA (" & "CD_TIPO_REGISTRO, " & "CD_VERBA, " & "DT_INICIO_VALIDADE, " & "CD_TIPO_CALCULO " & ") VALUES (" & "2, " & Val(loctab2(x).campo1) & ", " & "#" & Format6(("01/" & mskDtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#," & loctipocalculo & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                          TipoRecordset.tpExecute, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If
            Next
                '*****************************
                For x = 1 To UBound6(loctab3, 1)  'B3
                ' Tab 3 codes are written as record type 3.
                If loctab3(x).campo1 <> "" Then
                    If Not supCreateRecordset("INSERT INTO SELLEBEX_VERBA_TOTALIZADORA (" & "CD_TIPO_REGISTRO, " & "CD_VERBA, " & "DT_INICIO_VALIDADE, " & "CD_TIPO_CALCULO " & ") VALUES (" & "3, " & Val(loctab3(x).campo1) & ", " & "#" & Format6(("01/" & mskDtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#," & loctipocalculo & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                          TipoRecordset.tpExecute, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If
            Next
                ' For each fixed pair, queries the month for that code and type. The pair is
                ' inserted only when the query returns nothing, so running Grava again adds no
                ' duplicates.
                For x = 1 To UBound6(locVerbasfixas, 1)
                    'VERIFICA VERBAS FIXAS
                    If Not supCreateRecordset("SELECT * FROM SELLEBEX_VERBA_TOTALIZADORA" & " WHERE CD_TIPO_REGISTRO =  " & locVerbasfixas(x).campo2 & " AND CD_VERBA =  " & locVerbasfixas(x).campo1 & " AND DT_INICIO_VALIDADE = #" & Format6(("01/" & mskDtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpWk) Then
                        Exit Sub
                    End If
                    Try
                        ' EOF means the pair is absent for this month. The insert uses campo2 as
                        ' CD_TIPO_REGISTRO and campo1 as CD_VERBA.
                        If snpWk.EOF Then
                        If Not supCreateRecordset("INSERT INTO SELLEBEX_VERBA_TOTALIZADORA (" & "CD_TIPO_REGISTRO, " & "CD_VERBA, " & "DT_INICIO_VALIDADE, " & "cd_TIPO_CALCULO " & ") VALUES (" & Val(locVerbasfixas(x).campo2) & ", " & Val(locVerbasfixas(x).campo1) & ", " & "#" & Format6(("01/" & mskDtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#," & loctipocalculo & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                              TipoRecordset.tpExecute, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                    Finally
                        snpWk.Close()
                    End Try
                Next
                ' The update is logged before commit, so the log call is still inside the
                ' transaction.
                supLogAtualizacao("Grava", "INC SELLEBEX_VERBA_TOTALIZADORA")
                supCommitTrans()
            Catch
                ' Undoes everything done since supBeginTrans, then passes the error on to the
                ' outer handler.
                supRollback()
                Throw
            End Try
            ' After a successful save, the form is reset for a new month.
            sbbButtonBar_Limpa()
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the form to its entry state. It selects the first tab, disables Grava and Exclui,
    ''' unlocks the month field and sets it from glbDtRef, empties the three buffers and grids, and
    ''' puts focus on the month.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            TrocaTab(tab1, ABA_Truegrid1)
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            mskDtCompetencia.Enabled = True
            mskDtCompetencia.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
            ' ReDim to index 0 leaves only the unused slot, so UBound6 is 0 and the grid shows no
            ' rows.
            ReDim loctab1(0)
            TrueGrid1.Rows = UBound6(loctab1, 1)
            TrueGrid1.RowIndex = 0
            TrueGrid1.Refresh(0)
            ReDim loctab2(0)
            TrueGrid2.Rows = UBound6(loctab2, 1)
            TrueGrid2.Refresh(0)
            TrueGrid2.RowIndex = 0
            ReDim loctab3(0)
            TrueGrid3.Rows = UBound6(loctab3, 1)
            TrueGrid3.Refresh(0)
            TrueGrid3.RowIndex = 0
            mskDtCompetencia.Enabled = True
            supVoltaCampo(mskDtCompetencia)
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the current row of TrueGrid1 by shifting later rows up one place and dropping the
    ''' last slot. For example, with rows 1..3 and RowIndex 2, row 3 is copied into row 2 and the
    ''' buffer shrinks to 2 rows.
    ''' </summary>
    Private Sub ExcluiLinha()
        ' RowIndex 0 is the unused slot, so nothing is deleted.
        If TrueGrid1.RowIndex > 0 Then '...Se linha atual está preenchida
            For x = TrueGrid1.RowIndex + 1 To TrueGrid1.Rows Step 1
                '...Para as linhas da tabela com índice maior do que o da
                '...linha atual, copia os dados desta p/a linha com índice menor
                loctab1(x - 1).campo1 = loctab1(x).campo1
                loctab1(x - 1).campo2 = loctab1(x).campo2
            Next
            '...Elimina última linha
            ReDim Preserve loctab1(UBound6(loctab1, 1) - 1)
            ' If the last real row was removed, a blank row is added again so the grid always
            ' offers a row for typing.
            If UBound6(loctab1, 1) = 0 Then '...Inclui nova linha se tabela vazia
                IncluiNovaLinha()
            Else
                '...Ajusta no.de linhas do grid
                TrueGrid1.Rows = UBound6(loctab1, 1)

                '...Reapresenta grid
                TrueGrid1.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same shift-and-shrink deletion as ExcluiLinha, applied to TrueGrid2 and loctab2.
    ''' </summary>
    Private Sub excluilinha1()
        If TrueGrid2.RowIndex > 0 Then '...Se linha atual está preenchida
            For x = TrueGrid2.RowIndex + 1 To TrueGrid2.Rows Step 1
                '...Para as linhas da tabela com índice maior do que o da
                '...linha atual, copia os dados desta p/a linha com índice menor
                loctab2(x - 1).campo1 = loctab2(x).campo1
                loctab2(x - 1).campo2 = loctab2(x).campo2
            Next
            '...Elimina última linha
            ReDim Preserve loctab2(UBound6(loctab2, 1) - 1)
            If UBound6(loctab2, 1) = 0 Then '...Inclui nova linha se tabela vazia
                IncluiNovaLinha1()
            Else
                '...Ajusta no.de linhas do grid
                TrueGrid2.Rows = UBound6(loctab2, 1)

                '...Reapresenta grid
                TrueGrid2.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same shift-and-shrink deletion as ExcluiLinha, applied to TrueGrid3 and loctab3.
    ''' </summary>
    Private Sub excluilinha2()
        If TrueGrid3.RowIndex > 0 Then '...Se linha atual está preenchida
            For x = TrueGrid3.RowIndex + 1 To TrueGrid3.Rows Step 1
                '...Para as linhas da tabela com índice maior do que o da
                '...linha atual, copia os dados desta p/a linha com índice menor
                loctab3(x - 1).campo1 = loctab3(x).campo1
                loctab3(x - 1).campo2 = loctab3(x).campo2
            Next
            '...Elimina última linha
            ReDim Preserve loctab3(UBound6(loctab3, 1) - 1)
            If UBound6(loctab3, 1) = 0 Then '...Inclui nova linha se tabela vazia
                IncluiNovaLinha2()
            Else
                '...Ajusta no.de linhas do grid
                TrueGrid3.Rows = UBound6(loctab3, 1)

                '...Reapresenta grid
                TrueGrid3.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the month field from glbDtRef as month and year digits.
    ''' </summary>
    Private Sub subCarregaData()
        mskDtCompetencia.Text = Format6(glbDtRef, "mmyyyy", 0, 0)

    End Sub
    ''' <summary>
    ''' Prepares the form. It turns on the lookup button of column 1 in each grid, sets the default
    ''' month, loads the organogram mask and builds the fixed pairs. It then sets the first-time
    ''' flag so subLeitura waits for the first paint.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)
            ' Column 1 holds the verba code. Its help button raises the grid's ButtonClick, which
            ' opens the Verba lookup.
            TrueGrid1.Column(1).HelpButton = True
            TrueGrid2.Column(1).HelpButton = True
            TrueGrid3.Column(1).HelpButton = True
            subCarregaData()
            ' glfCdOrganograma must be set before ProcuraMascaraLotacao, which receives it.
            glfCdOrganograma = glbcdOrganogramaPrincipal
            glfMascara = ProcuraMascaraLotacao(glfCdOrganograma)
            ' Builds seven fixed code/type pairs in indices 1 to 7, growing the array by one each
            ' pass. Code 2200 appears three times, each with a different record type.
            For x = 1 To 7
                ReDim Preserve locVerbasfixas(x)
                Select Case x
                    Case 1
                        locVerbasfixas(x).campo1 = 1155
                        locVerbasfixas(x).campo2 = 4
                    Case 2
                        locVerbasfixas(x).campo1 = 1157
                        locVerbasfixas(x).campo2 = 4
                    Case 3
                        locVerbasfixas(x).campo1 = 1156
                        locVerbasfixas(x).campo2 = 5
                    Case 4
                        locVerbasfixas(x).campo1 = 1013
                        locVerbasfixas(x).campo2 = 6
                    Case 5
                        locVerbasfixas(x).campo1 = 2200
                        locVerbasfixas(x).campo2 = 7
                    Case 6
                        locVerbasfixas(x).campo1 = 2200
                        locVerbasfixas(x).campo2 = 8
                    Case 7
                        locVerbasfixas(x).campo1 = 2200
                        locVerbasfixas(x).campo2 = 9
                End Select
            Next
            ' Set last, so a failure earlier in Load leaves the flag False.
            glfInPrimeiraVez = True
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Adds one blank row at the end of loctab1 and tells the grid the new row count. For example,
    ''' UBound6 2 becomes 3 and the grid shows 3 rows.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve loctab1(UBound6(loctab1, 1) + 1)
        TrueGrid1.Rows = UBound6(loctab1, 1)
    End Sub
    ''' <summary>
    ''' Blank-row append for loctab2/TrueGrid2, and below it the same for loctab3/TrueGrid3.
    ''' </summary>
    Private Sub IncluiNovaLinha1()
        ReDim Preserve loctab2(UBound6(loctab2, 1) + 1)
        TrueGrid2.Rows = UBound6(loctab2, 1)
    End Sub
    Private Sub IncluiNovaLinha2()
        ReDim Preserve loctab3(UBound6(loctab3, 1) + 1)
        TrueGrid3.Rows = UBound6(loctab3, 1)
    End Sub
    ''' <summary>
    ''' Empties the three buffers to the unused slot 0 and sets every grid to zero rows before a
    ''' read.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        '...Iniciar variáveis
        ReDim loctab1(0)
        ReDim loctab2(0)
        ReDim loctab3(0)
        TrueGrid3.Rows = 0
        TrueGrid2.Rows = 0

        TrueGrid1.Rows = 0
    End Sub
    ''' <summary>
    ''' Loads record types 1, 2 and 3 of the chosen month into loctab1, loctab2 and loctab3. Each
    ''' grid then gets one trailing blank row for new entries. Exclui is enabled if any type has
    ''' rows, and Grava is enabled once all three reads succeed.
    ''' </summary>
    Private Sub subLeitura()
        ' Before the first paint nothing is read, which keeps the initial supLimpaForm from wiping
        ' loaded data.
        If glfInPrimeiraVez = True Then Exit Sub

        ' Each type is read by the same query shape, filtered by the first day of the month and by
        ' CD_TIPO_REGISTRO. A failed query ends the read and leaves Grava disabled.
        Try

            '...Inicializa campos
            Inicializacao_de_Campos()

            'busca info. para grid 1 
            If Not supCreateRecordset("SELECT * FROM SELLEBEX_VERBA_TOTALIZADORA" & " WHERE DT_INICIO_VALIDADE = #" & Format6(("01/" & mskDtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#" & " AND CD_TIPO_REGISTRO = 1 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpWk) Then
                Exit Sub
            End If
            Try
                Dim achei As Int16 = Nothing
                ' Appends each record at UBound6 + 1, filling campo1 with the code and campo2 with
                ' its description. For example, two records give rows 1 and 2, and RowInsert then
                ' adds blank row 3.
                If Not snpWk.EOF Then
                    sbbButtonBar.Buttons.Item("Exclui").Enabled = True
                    Do Until snpWk.EOF
                        achei = UBound6(loctab1, 1) + 1
                        ReDim Preserve loctab1(achei)
                        loctab1(achei).campo1 = snpWk("CD_VERBA").Value
                        loctab1(achei).campo2 = Procuraverba(snpWk("CD_VERBA").Value, " ")
                        snpWk.MoveNext()
                    Loop
                    TrueGrid1.Rows = UBound6(loctab1, 1)
                    ' The row argument is not used. The handler appends a blank row after the
                    ' loaded ones.
                    TrueGrid1_RowInsert(UBound6(loctab1, 1) + 1)
                Else
                    ' No rows for this type, so the grid gets a single blank row 1.
                    IncluiNovaLinha()
                End If
                'posiciona na coluna 1 da última linha
                TrueGrid1.ColumnIndex = 1
                ' Places the cursor on the last row, which is the blank one, ready for typing.
                TrueGrid1.RowIndex = UBound6(loctab1, 1)

            Finally
                snpWk.Close()
            End Try

            ' Type 2 is loaded into loctab2 the same way.
            If Not supCreateRecordset("SELECT * FROM SELLEBEX_VERBA_TOTALIZADORA" & " WHERE DT_INICIO_VALIDADE = #" & Format6(("01/" & mskDtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#" & " AND CD_TIPO_REGISTRO = 2 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpWk) Then
                Exit Sub
            End If
            Try
                Dim achei As Int16 = Nothing
                If Not snpWk.EOF Then
                    sbbButtonBar.Buttons.Item("Exclui").Enabled = True
                    Do Until snpWk.EOF
                        achei = UBound6(loctab2, 1) + 1
                        ReDim Preserve loctab2(achei)
                        loctab2(achei).campo1 = snpWk("CD_VERBA").Value
                        loctab2(achei).campo2 = Procuraverba(snpWk("CD_VERBA").Value, " ")
                        snpWk.MoveNext()
                    Loop
                    TrueGrid2.Rows = UBound6(loctab2, 1)
                    TrueGrid2_RowInsert(UBound6(loctab2, 1) + 1)
                Else
                    IncluiNovaLinha1()
                End If

            Finally
                snpWk.Close()
            End Try
            '...Posiciona na última linha da grid para digitação
            TrueGrid2.ColumnIndex = 1
            TrueGrid2.RowIndex = UBound6(loctab2, 1)

            ' Type 3 is loaded into loctab3 the same way.
            If Not supCreateRecordset("SELECT * FROM SELLEBEX_VERBA_TOTALIZADORA" & " WHERE DT_INICIO_VALIDADE = #" & Format6(("01/" & mskDtCompetencia.FormattedText), "mm/dd/yyyy", 0, 0) & "#" & " AND CD_TIPO_REGISTRO = 3 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpWk) Then
                Exit Sub
            End If
            Try
                Dim achei As Int16 = Nothing
                If Not snpWk.EOF Then
                    sbbButtonBar.Buttons.Item("Exclui").Enabled = True
                    Do Until snpWk.EOF
                        achei = UBound6(loctab3, 1) + 1
                        ReDim Preserve loctab3(achei)
                        loctab3(achei).campo1 = snpWk("CD_VERBA").Value
                        loctab3(achei).campo2 = Procuraverba(snpWk("CD_VERBA").Value, " ")
                        snpWk.MoveNext()
                    Loop
                    TrueGrid3.Rows = UBound6(loctab3, 1)
                    TrueGrid3_RowInsert(UBound6(loctab3, 1) + 1)

                Else
                    IncluiNovaLinha2()
                End If


            Finally
                snpWk.Close()
            End Try

            '...Posiciona na última linha da grid para digitação
            TrueGrid3.ColumnIndex = 1
            TrueGrid3.RowIndex = UBound6(loctab3, 1)


            ' Reached only when all three reads finished without a query failure or error.
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the shared table lookup, which lists the distinct validity dates already saved. A
    ''' chosen date fills the month field, loads that month and locks the field. An empty choice
    ''' returns focus to the field.
    ''' </summary>
    Public Sub mskDtCompetencia_ButtonClick()
        Try
            ' The global lookup parameters must all be set before supConsultaTabela, which reads
            ' them.
            glbTituloConsulta = "Início de Validade"
            glbNomeTabela = "SELLEBEX_VERBA_TOTALIZADORA"
            glbCampo = "DT_INICIO_VALIDADE"

            glbNomeColunas = "[Início de Validade] "
            glbTamanhoColunas = "14"

            glbRetorno = "DT_INICIO_VALIDADE"
            glbSQL = "SELECT distinct DT_INICIO_VALIDADE "
            glbSQL += " FROM SELLEBEX_VERBA_TOTALIZADORA"
            glbSQL += " ORDER BY DT_INICIO_VALIDADE"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            ' glbItemSelect is cleared before subLeitura, so later lookups do not see this
            ' selection.
            If glbItemSelect <> "" Then
                mskDtCompetencia.Text = Format6(supRetiraRetorno(), "mmyyyy", 0, 0)
                glbItemSelect = Null6
                '...Le registro
                subLeitura()

                ' Locking the month keeps the grids tied to the month that was read. Limpa unlocks
                ' it.
                mskDtCompetencia.Enabled = False
            Else
                supVoltaCampo(mskDtCompetencia)
            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' When the month field loses focus with a valid, filled date, that month is loaded and the
    ''' field is locked.
    ''' </summary>
    Public Sub mskDtCompetencia_Leave()
        Try
            If supValidaCampo(mskDtCompetencia) = False Then Exit Sub

            If supCampoPreenchido(mskDtCompetencia) = False Then Exit Sub

            If Not ValidaData_Suplementar(mskDtCompetencia, "Início de Validade", True) Then
                Exit Sub
            End If

            '...Le registro
            subLeitura()

            ' Locked as in the lookup path, until Limpa.
            mskDtCompetencia.Enabled = False

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' When a tab is clicked, records the active control name and moves focus to the grid of the
    ''' newly selected tab.
    ''' </summary>
    Public Sub tab1_Click(ByRef PreviousTab As Short)
        Try
            ' This is the control active at click time, which may still be the grid of the
            ' previous tab.
            glfNomeGrid = Me.Form.ActiveControl6.Name


            Select Case tab1.Tab
                Case ABA_Truegrid1
                    supVoltaCampo(TrueGrid1)
                Case ABA_Truegrid2
                    supVoltaCampo(TrueGrid2)
                Case ABA_Truegrid3
                    supVoltaCampo(TrueGrid3)

            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the Verba lookup when the button of column 1 is pressed. A chosen code is put in the
    ''' cell and a Tab keystroke is sent to move on. glbItemSelect is then reset with Null6.
    ''' </summary>
    Public Sub TrueGrid2_ButtonClick()
        Try
            Select Case TrueGrid2.ColumnIndex
                Case 1
                    'monta a consulta da verba
                    ConsultaTabela("Verba", "")
                Case Else
                    Exit Sub
            End Select
            If glbItemSelect <> "" Then
                TrueGrid2.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies cell text to the virtual grid from loctab2. Column 1 is the code and column 2 the
    ''' description. Other columns leave Value unchanged.
    ''' </summary>
    Public Sub TrueGrid2_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Try
            Select Case col
                Case 1
                    Value = loctab2(Row).campo1
                Case 2
                    Value = loctab2(Row).campo2
            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Records this grid as active so funInVerbaJaInformada scans loctab2.
    ''' </summary>
    Public Sub TrueGrid2_Enter()
        Try
            glfNomeGrid = Me.Form.ActiveControl6.Name
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Grid row insert appends a blank row at the end of loctab2. The Row argument is ignored.
    ''' </summary>
    Public Sub TrueGrid2_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha1()
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Grid row delete removes the grid's current row through excluilinha1. The Row argument is
    ''' ignored.
    ''' </summary>
    Public Sub TrueGrid2_RowDelete(ByVal Row As Integer)
        Try
            excluilinha1()
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub TrueGrid2_Leave()
        Try
            supValidaCampo(TrueGrid2)
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks a code typed in column 1 of tab 2. A zero or non-numeric value on a later row deletes
    ''' that row. On row 1 such a value is rejected. Any other code must exist, be of category F,
    ''' not repeat in this grid and not appear in tab 3. Setting Cancel keeps the user in the cell.
    ''' </summary>
    Public Sub TrueGrid2_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        ' When supValidaCampo returns False, nothing here runs and Cancel stays unset.
        If supValidaCampo(TrueGrid2) Then

        Else
            Exit Sub
        End If
        Try
            Select Case col
                Case 1 '...F1 

                    ' Val gives 0 for blank or non-numeric text, so "abc" on row 3 also deletes
                    ' the row. Focus then jumps to tab 3 and its row count is refreshed.
                    If Val(Value) = 0 And Row <> 1 Then '...Apaga conteúdos e linha
                        loctab2(Row).campo1 = ""
                        loctab2(Row).campo2 = ""
                        excluilinha1()
                        tab1.Tab = ABA_Truegrid3
                        supVoltaCampo(TrueGrid3)
                        TrueGrid3.Rows = UBound6(loctab3, 1)
                        Exit Sub
                    End If
                    ' Row 1 cannot be deleted this way, so a blank or "0" there is rejected with a
                    ' message.
                    If Value = "" Or Value = "0" Then   '(F3)...Critica verba vazia
                        TrueGrid2.ColumnText(2) = ""
                        supSMsgBox("Verba deve ser informada.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The code and description are stored before the checks below. A code rejected
                    ' by them stays in loctab2 until it is retyped, and Grava repeats these checks
                    ' before writing.
                    loctab2(Row).campo1 = Value
                    loctab2(Row).campo2 = Procuraverba(Val(Value), " ")
                    If loctab2(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    '...Verifica se verba é de categoria formadora
                    If Procuraverba(Val(Value), "C") <> "F" Then
                        supSMsgBox("Verba informada não é de categoria 'Formadora'.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Duplicates are searched in the buffer named by glfNomeGrid, skipping this
                    ' row.
                    If funInVerbaJaInformada(loctab2(Row).campo1, Value, Row, glfNomeGrid) Then
                        supSMsgBox("Verba já informada.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        TrueGrid2.Refresh(Row)
                        Exit Sub
                    End If
                    '*******PROCURA NA OUTRA ABA*************
                    For x = 0 To UBound6(loctab3, 1)
                        If loctab2(Row).campo1 = Val(loctab3(x).campo1) Then
                            supSMsgBox("Verba já informada na aba Base de Cálculo do IRRF.", MsgBoxStyle.Exclamation)
                            Cancel = True
                            tab1.Tab = ABA_Truegrid2
                            TrueGrid2.Refresh(Row)
                            Exit Sub
                        End If
                    Next
            End Select


        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#Region "Trata tab 2"
    ''' <summary>
    ''' Opens the Verba lookup when the button of column 1 is pressed. A chosen code is put in the
    ''' cell, a Tab keystroke is sent and the row is repainted. glbItemSelect is then reset with
    ''' Null6.
    ''' </summary>
    Public Sub TrueGrid3_ButtonClick()
        Try
            Select Case TrueGrid3.ColumnIndex
                Case 1
                    'monta a consulta da verba
                    ConsultaTabela("Verba", "")
                Case Else
                    Exit Sub
            End Select
            If glbItemSelect <> "" Then
                TrueGrid3.Text = glbItemSelect
                SendKeys("{TAB}", False)
                TrueGrid3.Refresh(TrueGrid3.RowIndex)
                glbItemSelect = Null6
            End If
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies cell text to TrueGrid3 from loctab3: column 1 is the code and column 2 the
    ''' description.
    ''' </summary>
    Public Sub TrueGrid3_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Try
            Select Case col
                Case 1
                    Value = loctab3(Row).campo1
                Case 2
                    Value = loctab3(Row).campo2
            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Records this grid as active so funInVerbaJaInformada scans loctab3.
    ''' </summary>
    Public Sub TrueGrid3_Enter()
        Try
            glfNomeGrid = Me.Form.ActiveControl6.Name
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Row insert and row delete below act on loctab3 through IncluiNovaLinha2 and excluilinha2,
    ''' ignoring the Row argument.
    ''' </summary>
    Public Sub TrueGrid3_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha2()
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub TrueGrid3_RowDelete(ByVal Row As Integer)
        Try
            excluilinha2()
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub TrueGrid3_Leave()
        Try
            supValidaCampo(TrueGrid3)
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Tab 3 counterpart of TrueGrid2_CellValidate. A code must exist, be of category F, not repeat
    ''' in this grid and not already be in tab 2.
    ''' </summary>
    Public Sub TrueGrid3_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        If supValidaCampo(TrueGrid3) Then

        Else
            Exit Sub
        End If
        Try
            Select Case col
                Case 1 '...F1

                    ' Unlike tabs 1 and 2, deleting a row here moves focus to the button bar
                    ' rather than to another tab.
                    If Val(Value) = 0 And Row <> 1 Then '...Apaga conteúdos e linha
                        loctab3(Row).campo1 = ""
                        loctab3(Row).campo2 = ""
                        excluilinha2()
                        supVoltaCampo(sbbButtonBar)
                        Exit Sub
                    End If
                    If Value = "" Or Value = "0" Then   '(F3)...Critica verba vazia
                        TrueGrid3.ColumnText(2) = ""
                        supSMsgBox("Verba deve ser informada.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    loctab3(Row).campo1 = Value
                    loctab3(Row).campo2 = Procuraverba(Val(Value), " ")
                    If loctab3(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    '...Verifica se verba é de categoria formadora
                    If Procuraverba(Val(Value), "C") <> "F" Then
                        supSMsgBox("Verba informada não é de categoria 'Formadora'.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If funInVerbaJaInformada(loctab3(Row).campo1, Value, Row, glfNomeGrid) Then
                        supSMsgBox("Verba já informada.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        TrueGrid3.Refresh(Row)
                        Exit Sub
                    End If
                    ' Rejects a code already present in loctab2, then keeps tab 3 selected and
                    ' repaints the row.
                    For x = 0 To UBound6(loctab2, 1)
                        If loctab3(Row).campo1 = Val(loctab2(x).campo1) Then
                            supSMsgBox("Verba já informada na aba Base de Cálculo de Desconto Previdenciário. ", MsgBoxStyle.Exclamation)
                            Cancel = True
                            tab1.Tab = ABA_Truegrid3
                            TrueGrid3.Refresh(Row)
                            Exit Sub
                        End If
                    Next
            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region
#Region "Trata tab 1"
    ''' <summary>
    ''' Opens the Verba lookup when the button of column 1 is pressed. A chosen code is put in the
    ''' cell, a Tab keystroke is sent and the row is repainted. glbItemSelect is then reset with
    ''' Null6.
    ''' </summary>
    Public Sub TrueGrid1_ButtonClick()
        Try
            Select Case TrueGrid1.ColumnIndex
                Case 1
                    'monta a consulta da verba
                    ConsultaTabela("Verba", "")
                Case Else
                    Exit Sub
            End Select
            If glbItemSelect <> "" Then
                TrueGrid1.Text = glbItemSelect

                SendKeys("{TAB}", False)
                TrueGrid1.Refresh(TrueGrid1.RowIndex)
                glbItemSelect = Null6
            End If
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies cell text to TrueGrid1 from loctab1: column 1 is the code and column 2 the
    ''' description.
    ''' </summary>
    Public Sub TrueGrid1_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Try
            Select Case col
                Case 1
                    Value = loctab1(Row).campo1
                Case 2
                    Value = loctab1(Row).campo2
            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Records this grid as active so funInVerbaJaInformada scans loctab1.
    ''' </summary>
    Public Sub TrueGrid1_Enter()
        Try
            glfNomeGrid = Me.Form.ActiveControl6.Name
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Row insert and row delete below act on loctab1 through IncluiNovaLinha and ExcluiLinha,
    ''' ignoring the Row argument.
    ''' </summary>
    Public Sub TrueGrid1_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha()
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub TrueGrid1_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinha()
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub TrueGrid1_Leave()
        Try
            supValidaCampo(TrueGrid1)
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks a code typed in column 1 of tab 1. A zero or non-numeric value on a later row deletes
    ''' the row. Otherwise the code must exist, be of category P or V, and not repeat in this grid.
    ''' No check is made against the other tabs.
    ''' </summary>
    Public Sub TrueGrid1_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        If supValidaCampo(TrueGrid1) Then

        Else
            Exit Sub
        End If
        Try

            Select Case col
                Case 1 '...F1 
                    ' After deletion, focus moves to tab 2 and TrueGrid2's row count is reset from
                    ' loctab2.
                    If Val(Value) = 0 And Row <> 1 Then '...Apaga conteúdos e linha
                        loctab1(Row).campo1 = ""
                        loctab1(Row).campo2 = ""
                        ExcluiLinha()
                        tab1.Tab = ABA_Truegrid2
                        supVoltaCampo(TrueGrid2)
                        TrueGrid2.Rows = UBound6(loctab2, 1)
                        Exit Sub
                    End If
                    If Value = "" Or Value = "0" Then   '(F3)...Critica verba vazia
                        loctab1(Row).campo2 = ""
                        TrueGrid1.ColumnText(2) = ""
                        supSMsgBox("Verba deve ser informada.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    ' The old description is cleared first, so if the lookup fails, column 2 shows
                    ' empty rather than the previous verba's text.
                    loctab1(Row).campo2 = ""
                    loctab1(Row).campo1 = Value
                    loctab1(Row).campo2 = Procuraverba(Val(Value), " ")
                    If loctab1(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    'VERIFICA SE CATEGORIA DA VERBA É DE PROVENTOS OU VANTAGENS
                    Dim locttpcategoria = Procuraverba(Val(Value), "C")
                    If locttpcategoria <> "P" And locttpcategoria <> "V" Then
                        supSMsgBox("Verba informada não é de categoria 'Proventos ou Vantagens'.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' This is the last check. A duplicate sets Cancel and repaints the row, and
                    ' the Select then ends.
                    If funInVerbaJaInformada(loctab1(Row).campo1, Value, Row, glfNomeGrid) Then
                        supSMsgBox("Verba já informada.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        TrueGrid1.Refresh(Row)
                    End If
            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' The base controller receives the form this controller serves.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub
    ''' <summary>
    ''' Controls the handlers work on. Each grid pairs with the buffer of the same number, tab1
    ''' selects among them, and mskDtCompetencia holds the competence month as month and year.
    ''' </summary>
    Public WithEvents TrueGrid1 As SUControls.ISUGrid
    Public WithEvents TrueGrid2 As SUControls.ISUGrid
    Public WithEvents TrueGrid3 As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtCompetencia As SUControls.ISUMask
    Public WithEvents tab1 As SUControls.ISUSSTab
End Class
