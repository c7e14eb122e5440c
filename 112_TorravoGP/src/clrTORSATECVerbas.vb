' Maintains the rows of TORSATECVerbas, which are split by TpVerba 1 to 6 into six categories,
' each edited in its own grid on its own tab of picTabs. Form_Load empties six in-memory arrays
' and Leitura refills them from the database, ending each with a blank entry row. The grids read
' cells from those arrays in their Fetch events and write edits back in CellValidate, while
' IncluiNovaLinha and excluilinha keep each grid's Rows equal to its array's upper bound.
' sbbButtonBar_Grava validates every array and then, in one transaction, deletes each category's
' rows and reinserts them from the arrays. The arrays, the counter locContador and the global
' glbSQL are the state these methods share.
Imports VBLibrary.VBRUN
Imports SULibrary
Imports VBLibrary
Imports Torravo.GP.modRotinas
Imports SUControls
Public Class clrTORSATECVerbas
    Inherits SUControlador

    Dim locResponsExiste As Short
    Dim locPessoaIndicada As Short
    Dim locLogradouroAnt As Short
    Dim locCdProcesso As Short
    ''' <summary>
    ''' Holds the recordset LeNomeEmpresa opens on the Empresa table.
    ''' </summary>
    Dim snpEmpresa As DAORecordset

    'Definir Controles 
    Public WithEvents picTabs As ISUSSTab
    ''' <summary>
    ''' Each grid pairs with one tab and one TpVerba: tgrBase is tab 0 and TpVerba 1, TgrFuncao 1
    ''' and 2, tgrOutras 2 and 3, tgrDesconto 3 and 4, tgrPrevidencia 4 and 5, tgrDiarias 5 and 6,
    ''' so the TpVerba that Grava writes is always the tab index plus one.
    ''' </summary>
    Public WithEvents tgrBase As ISUGrid
    ''' <summary>
    ''' TgrFuncao and tgrOutras show five columns, with an extra type column 3 fed by a value list;
    ''' the other four grids show four columns.
    ''' </summary>
    Public WithEvents TgrFuncao As ISUGrid
    Public WithEvents tgrOutras As ISUGrid
    Public WithEvents tgrDesconto As ISUGrid
    Public WithEvents tgrPrevidencia As ISUGrid
    ''' <summary>
    ''' Buttons "Grava" and "Limpa" are reached by key, and its Menu is what the authorization check
    ''' and the change log receive.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents tgrDiarias As ISUGrid

    ''' <summary>
    ''' One array per grid. Slot 0 is never shown; grid row N is array entry N, and the grid's Rows
    ''' is kept equal to UBound. campo1 holds the code, campo2 the description from Procuraverba,
    ''' campo3 the "+"/"-" operation, campo4 the M/I indicator, and campo5 the type code, used only
    ''' by the Função and Outras arrays.
    ''' </summary>
    Dim LocTabelaBase() As Torravo.GP.modComum.typQualquer
    Dim LocTabelaFuncao() As Torravo.GP.modComum.typQualquer
    Dim LocTabelaOutras() As Torravo.GP.modComum.typQualquer
    Dim LocTabelaDesconto() As Torravo.GP.modComum.typQualquer
    Dim LocTabelaPrevidencia() As Torravo.GP.modComum.typQualquer
    Dim LocTabelaDiarias() As Torravo.GP.modComum.typQualquer
    ''' <summary>
    ''' Loop counter shared by Grava, Leitura, excluilinha and the CellValidate handlers; its value
    ''' does not survive a call into another method of this class.
    ''' </summary>
    Dim locContador As Short
    Dim locUF As New VB6FixedString(2)

    ''' <summary>
    ''' Hands the form to SUControlador; all loading happens later in Form_Load.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Moves focus into the grid of the tab just selected; PreviousTab is not consulted. Tab 5 gets
    ''' no focus change, and Form_Load keeps that tab hidden.
    ''' </summary>
    Sub picTabs_Click(ByRef PreviousTab As Short)
        On Error GoTo LabErro
        Select Case picTabs.Tab
            Case 0 'Base
                supVoltaCampo(tgrBase)
            Case 1 'Função
                supVoltaCampo(TgrFuncao)
            Case 2 'Outras
                supVoltaCampo(tgrOutras)
            Case 3 'Desconto
                supVoltaCampo(tgrDesconto)
            Case 4 'Previdência
                supVoltaCampo(tgrPrevidencia)
            Case 5 'Diárias
        End Select
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Whenever focus leaves the button bar, the first tab (Base) is brought forward.
    ''' </summary>
    Sub sbbButtonBar_Leave()
        On Error GoTo LabErro
        picTabs.Tab = 0

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' No button event is handled here, whatever parEvento holds; an error is shown as a translated
    ''' message with style 16 (critical icon) instead of going through supTrataErro.
    ''' </summary>
    Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        On Error GoTo LabErro
        Exit Sub
LabErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    ''' <summary>
    ''' Saves in two phases. First every array is checked in tab order; the first problem shows a
    ''' warning (style 48), selects the offending cell and shows its tab, and nothing is written.
    ''' Only when all six pass does the authorization check run and the table get rewritten inside
    ''' one transaction.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        On Error GoTo LabErro

        ' Row 1 must hold a code in every category. An empty first row means the category has no
        ' entries, and that alone blocks the whole save.
        If LocTabelaBase(1).campo1 = "" Then
            supSMsgBox("Verbas devem ser Informadas!", 48)
            tgrBase.RowIndex = 1
            tgrBase.ColumnIndex = 1
            picTabs.Tab = 0
            Exit Sub
        Else
            ' The scan ends at the first row with an empty code, so the trailing blank row added
            ' by IncluiNovaLinha stops it. Filled rows after an empty one are neither checked here
            ' nor inserted below.
            For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaBase, 1)
                If LocTabelaBase(locContador).campo1 = "" Then
                    Exit For
                Else
                    ' The empty Then branch is the pass case: only exactly "+" or "-" is accepted.
                    ' A single space, as Leitura stores for nothing, or "" fails and puts the
                    ' cursor on column 3.
                    If LocTabelaBase(locContador).campo3 = "+" Or LocTabelaBase(locContador).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", 48)
                        tgrBase.RowIndex = locContador
                        tgrBase.ColumnIndex = 3
                        picTabs.Tab = 0
                        Exit Sub
                    End If
                    ' UCase makes the test case-insensitive, so "m" and "i" pass too. A row
                    ' Leitura loaded with a null InValor holds " " and fails here until it is
                    ' edited.
                    If UCase(LocTabelaBase(locContador).campo4) = "M" Or UCase(LocTabelaBase(locContador).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", 48)
                        tgrBase.RowIndex = locContador
                        tgrBase.ColumnIndex = 4
                        picTabs.Tab = 0
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' The same three checks run on the Função rows. In this grid the columns follow
        ' TgrFuncao_Fetch: column 3 shows campo5, column 4 campo3 and column 5 campo4.
        If LocTabelaFuncao(1).campo1 = "" Then
            supSMsgBox("Verbas devem ser Informadas!", 48)
            TgrFuncao.RowIndex = 1
            TgrFuncao.ColumnIndex = 1
            picTabs.Tab = 1
            Exit Sub
        Else
            For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaFuncao, 1)
                If LocTabelaFuncao(locContador).campo1 = "" Then
                    Exit For
                Else
                    If LocTabelaFuncao(locContador).campo3 = "+" Or LocTabelaFuncao(locContador).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", 48)
                        TgrFuncao.RowIndex = locContador
                        TgrFuncao.ColumnIndex = 3
                        picTabs.Tab = 1
                        Exit Sub
                    End If
                    If UCase(LocTabelaFuncao(locContador).campo4) = "M" Or UCase(LocTabelaFuncao(locContador).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", 48)
                        TgrFuncao.RowIndex = locContador
                        TgrFuncao.ColumnIndex = 4
                        picTabs.Tab = 1
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' Outras rows get the same checks; tgrOutras shares the five-column layout of TgrFuncao.
        If LocTabelaOutras(1).campo1 = "" Then
            supSMsgBox("Verbas devem ser Informadas!", 48)
            tgrOutras.RowIndex = 1
            tgrOutras.ColumnIndex = 1
            picTabs.Tab = 2
            Exit Sub
        Else
            For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaOutras, 1)
                If LocTabelaOutras(locContador).campo1 = "" Then
                    Exit For
                Else
                    If LocTabelaOutras(locContador).campo3 = "+" Or LocTabelaOutras(locContador).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", 48)
                        tgrOutras.RowIndex = locContador
                        tgrOutras.ColumnIndex = 3
                        picTabs.Tab = 2
                        Exit Sub
                    End If
                    If UCase(LocTabelaOutras(locContador).campo4) = "M" Or UCase(LocTabelaOutras(locContador).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", 48)
                        tgrOutras.RowIndex = locContador
                        tgrOutras.ColumnIndex = 4
                        picTabs.Tab = 2
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' For Desconto and Previdência only, an empty first row also triggers
        ' supVoltaCampoComSSTab, which brings focus back into the grid on its tab.
        If LocTabelaDesconto(1).campo1 = "" Then
            supSMsgBox("Verbas devem ser Informadas!", 48)
            tgrDesconto.RowIndex = 1
            tgrDesconto.ColumnIndex = 1
            picTabs.Tab = 3
            supVoltaCampoComSSTab(picTabs, tgrDesconto, 3)
            Exit Sub
        Else
            For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaDesconto, 1)
                If LocTabelaDesconto(locContador).campo1 = "" Then
                    Exit For
                Else
                    If LocTabelaDesconto(locContador).campo3 = "+" Or LocTabelaDesconto(locContador).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", 48)
                        tgrDesconto.RowIndex = locContador
                        tgrDesconto.ColumnIndex = 3
                        picTabs.Tab = 3
                        Exit Sub
                    End If
                    If UCase(LocTabelaDesconto(locContador).campo4) = "M" Or UCase(LocTabelaDesconto(locContador).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", 48)
                        tgrDesconto.RowIndex = locContador
                        tgrDesconto.ColumnIndex = 4
                        picTabs.Tab = 3
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' Previdência rows, tab 4, get the same checks.
        If LocTabelaPrevidencia(1).campo1 = "" Then
            supSMsgBox("Verbas devem ser Informadas!", 48)
            tgrPrevidencia.RowIndex = 1
            tgrPrevidencia.ColumnIndex = 1
            picTabs.Tab = 4
            supVoltaCampoComSSTab(picTabs, tgrPrevidencia, 4)
            Exit Sub
        Else
            For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1)
                If LocTabelaPrevidencia(locContador).campo1 = "" Then
                    Exit For
                Else
                    If LocTabelaPrevidencia(locContador).campo3 = "+" Or LocTabelaPrevidencia(locContador).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", 48)
                        tgrPrevidencia.RowIndex = locContador
                        tgrPrevidencia.ColumnIndex = 3
                        picTabs.Tab = 4
                        Exit Sub
                    End If
                    If UCase(LocTabelaPrevidencia(locContador).campo4) = "M" Or UCase(LocTabelaPrevidencia(locContador).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", 48)
                        tgrPrevidencia.RowIndex = locContador
                        tgrPrevidencia.ColumnIndex = 4
                        picTabs.Tab = 4
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' Diárias rows go through the same checks with tab index 5, and they are also required to
        ' have a code in row 1.
        If LocTabelaDiarias(1).campo1 = "" Then
            supSMsgBox("Verbas devem ser Informadas!", 48)
            tgrDiarias.RowIndex = 1
            tgrDiarias.ColumnIndex = 1
            picTabs.Tab = 5
            Exit Sub
        Else
            For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaDiarias, 1)
                If LocTabelaDiarias(locContador).campo1 = "" Then
                    Exit For
                Else
                    If LocTabelaDiarias(locContador).campo3 = "+" Or LocTabelaDiarias(locContador).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", 48)
                        tgrDiarias.RowIndex = locContador
                        tgrDiarias.ColumnIndex = 3
                        picTabs.Tab = 5
                        Exit Sub
                    End If
                    If UCase(LocTabelaDiarias(locContador).campo4) = "M" Or UCase(LocTabelaDiarias(locContador).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", 48)
                        tgrDiarias.RowIndex = locContador
                        tgrDiarias.ColumnIndex = 4
                        picTabs.Tab = 5
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' Authorization is checked only after validation passes and before the transaction opens.
        ' A refusal just restores the mouse pointer and leaves the database untouched.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Everything up to supCommitTrans runs in one transaction. Each category is replaced
        ' wholesale: all its rows are deleted and the array is reinserted, so a row removed in the
        ' grid vanishes from the table.
        supBeginTrans()

        ' Clears every Base row (TpVerba 1). A failed delete jumps to LabErroSQL instead of
        ' rolling back here.
        glbSQL = "DELETE from TORSATECVerbas"
        glbSQL = glbSQL & " WHERE tpVerba = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifica, glbPlataforma) Then
            GoTo LabErroSQL
        End If

        ' One INSERT per filled entry, in grid order, stopping at the first empty code just as the
        ' validation did.
        For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaBase, 1)
            If LocTabelaBase(locContador).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO TORSATECVerbas ("
            glbSQL = glbSQL & "TpVerba, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "Cdtipo, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            ' For Base, TpVerba is the literal 1 and Cdtipo the literal 0. Example: campo1 "15"
            ' (or "015", since Val drops the zeros), campo3 "-", campo4 "m" gives VALUES (1, 15,
            ' 0, "-", "M").
            glbSQL = glbSQL & 1 & ", "
            glbSQL = glbSQL & Val(LocTabelaBase(locContador).campo1) & ", "
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocTabelaBase(locContador).campo3) & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocTabelaBase(locContador).campo4)) & Chr(34) & ")"

            ' A failed insert rolls back everything done since supBeginTrans and then goes to
            ' LabFim. There Grava is disabled and the form closes, so none of this save remains.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifica, glbPlataforma) Then
                supRollback()
                GoTo LabFim
            End If
        Next locContador

        'Funcoes
        glbSQL = "DELETE from TORSATECVerbas"
        ' Função rows are TpVerba 2; the delete-then-insert pattern and failure paths match Base.
        glbSQL = glbSQL & " WHERE tpVerba = 2"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifica, glbPlataforma) Then
            GoTo LabErroSQL
        End If

        ' Inserts the Função entries, stopping at the first empty code.
        For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaFuncao, 1)
            If LocTabelaFuncao(locContador).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO TORSATECVerbas ("
            glbSQL = glbSQL & "TpVerba, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "Cdtipo, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & 2 & ", "
            glbSQL = glbSQL & Val(LocTabelaFuncao(locContador).campo1) & ", "
            ' Cdtipo comes from the first two characters of campo5, the type picked in grid column
            ' 3, run through Val. An empty campo5 stores 0. Example: campo5 "7" gives Cdtipo 7,
            ' and "12" gives 12.
            If Mid(LocTabelaFuncao(locContador).campo5, 1, 2) = "" Then
                glbSQL = glbSQL & "0, "
            Else
                glbSQL = glbSQL & Val(Mid(LocTabelaFuncao(locContador).campo5, 1, 2)) & ", "
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocTabelaFuncao(locContador).campo3) & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocTabelaFuncao(locContador).campo4)) & Chr(34) & ")"


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifica, glbPlataforma) Then
                supRollback()
                GoTo LabFim
            End If
        Next locContador

        'Outras
        glbSQL = "DELETE from TORSATECVerbas"
        ' Outras rows are TpVerba 3.
        glbSQL = glbSQL & " WHERE tpVerba = 3"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifica, glbPlataforma) Then
            GoTo LabErroSQL
        End If

        For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaOutras, 1)
            If LocTabelaOutras(locContador).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO TORSATECVerbas ("
            glbSQL = glbSQL & "TpVerba, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "Cdtipo, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & 3 & ", "
            glbSQL = glbSQL & Val(LocTabelaOutras(locContador).campo1) & ", "
            ' Same type rule as Função: the first two characters of campo5 through Val, or 0 when
            ' campo5 is empty.
            If Mid(LocTabelaOutras(locContador).campo5, 1, 2) = "" Then
                glbSQL = glbSQL & "0, "
            Else
                glbSQL = glbSQL & Val(Mid(LocTabelaOutras(locContador).campo5, 1, 2)) & ", "
            End If
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocTabelaOutras(locContador).campo3) & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocTabelaOutras(locContador).campo4)) & Chr(34) & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifica, glbPlataforma) Then
                supRollback()
                GoTo LabFim
            End If
        Next locContador

        'Desconto
        glbSQL = "DELETE from TORSATECVerbas"
        ' Desconto rows are TpVerba 4. Like Base, their Cdtipo is always written as 0.
        glbSQL = glbSQL & " WHERE tpVerba = 4"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifica, glbPlataforma) Then
            GoTo LabErroSQL
        End If

        For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaDesconto, 1)
            If LocTabelaDesconto(locContador).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO TORSATECVerbas ("
            glbSQL = glbSQL & "TpVerba, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "Cdtipo, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & 4 & ", "
            glbSQL = glbSQL & Val(LocTabelaDesconto(locContador).campo1) & ", "
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocTabelaDesconto(locContador).campo3) & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocTabelaDesconto(locContador).campo4)) & Chr(34) & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifica, glbPlataforma) Then
                supRollback()
                GoTo LabFim
            End If
        Next locContador

        'Previdência
        glbSQL = "DELETE from TORSATECVerbas"
        ' Previdência rows are TpVerba 5, with Cdtipo 0.
        glbSQL = glbSQL & " WHERE tpVerba = 5"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifica, glbPlataforma) Then
            GoTo LabErroSQL
        End If

        For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1)
            If LocTabelaPrevidencia(locContador).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO TORSATECVerbas ("
            glbSQL = glbSQL & "TpVerba, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "Cdtipo, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & 5 & ", "
            glbSQL = glbSQL & Val(LocTabelaPrevidencia(locContador).campo1) & ", "
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocTabelaPrevidencia(locContador).campo3) & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocTabelaPrevidencia(locContador).campo4)) & Chr(34) & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifica, glbPlataforma) Then
                supRollback()
                GoTo LabFim
            End If
        Next locContador


        'Diárias
        glbSQL = "DELETE from TORSATECVerbas"
        ' Diárias rows are TpVerba 6, with Cdtipo 0. They are rewritten even though their tab is
        ' hidden.
        glbSQL = glbSQL & " WHERE tpVerba = 6"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifica, glbPlataforma) Then
            GoTo LabErroSQL
        End If

        For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaDiarias, 1)
            If LocTabelaDiarias(locContador).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO TORSATECVerbas ("
            glbSQL = glbSQL & "TpVerba, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "Cdtipo, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & 6 & ", "
            glbSQL = glbSQL & Val(LocTabelaDiarias(locContador).campo1) & ", "
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocTabelaDiarias(locContador).campo3) & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocTabelaDiarias(locContador).campo4)) & Chr(34) & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifica, glbPlataforma) Then
                supRollback()
                GoTo LabFim
            End If
        Next locContador

        ' Logs the change under the button bar's menu with the key "ALT VERBASTCPA", then commits
        ' all six categories together.
        supLogAtualizacao(sbbButtonBar.Menu, "ALT VERBASTCPA")

        supCommitTrans()

' Reached after a successful commit and also after a rollback. In both cases the Grava button is
' disabled and the form closes.
LabFim:
        sbbButtonBar.Buttons("Grava").Enabled = False

        supFechaForm()
        Exit Sub
' Entered only by the explicit GoTo after a failed DELETE, with the pointer reset first.
' supVerificaErro reads Err: 1 resumes at the statement that raised the error, 2 clears the form
' through supLimpaForm, and anything else simply leaves.
LabErroSQL:
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select

' Any other runtime error, including indexing row 1 of an array that has none, ends up in
' supTrataErro.
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Resets to a blank editing state without rereading the database. Inicializacao_de_Campos
    ''' leaves every array at upper bound 0, so all six tests below are true and each grid gets
    ''' exactly one blank row. Only the Base grid also receives focus and is positioned on its last
    ''' row.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        On Error GoTo LabErro

        Inicializacao_de_Campos()

        If VB6ArrayMethods.UBound6(LocTabelaBase, 1) = 0 Then
            IncluiNovaLinha("Base")
            supVoltaCampoComSSTab(picTabs, tgrBase, 0)
            supTGPosicionaUltimaLinha(tgrBase)
        End If
        If VB6ArrayMethods.UBound6(LocTabelaFuncao, 1) = 0 Then
            IncluiNovaLinha("Funcao")
        End If
        If VB6ArrayMethods.UBound6(LocTabelaOutras, 1) = 0 Then
            IncluiNovaLinha("Outras")
        End If
        If VB6ArrayMethods.UBound6(LocTabelaDesconto, 1) = 0 Then
            IncluiNovaLinha("Desconto")
        End If
        If VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1) = 0 Then
            IncluiNovaLinha("Previdencia")
        End If
        If VB6ArrayMethods.UBound6(LocTabelaDiarias, 1) = 0 Then
            IncluiNovaLinha("Diarias")
        End If
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Removes the grid's current row, taken from RowIndex rather than any row passed in, by
    ''' shifting later entries down one slot and shrinking the array. Example: rows 1 to 3 with
    ''' RowIndex 2 copy entry 3 into 2, shrink to upper bound 2 and set Rows to 2. RowIndex 0 does
    ''' nothing, as does any Pnome other than the six category names.
    ''' </summary>
    Private Sub excluilinha(ByVal Pnome As Object)
        Select Case Pnome
            Case "Base"
                If tgrBase.RowIndex > 0 Then
                    ' The copy runs up to the grid's Rows. This stays inside the array only
                    ' because Rows is kept equal to UBound everywhere.
                    For locContador = tgrBase.RowIndex + 1 To tgrBase.Rows
                        LocTabelaBase(locContador - 1).campo1 = LocTabelaBase(locContador).campo1
                        LocTabelaBase(locContador - 1).campo2 = LocTabelaBase(locContador).campo2
                        LocTabelaBase(locContador - 1).campo3 = LocTabelaBase(locContador).campo3
                        LocTabelaBase(locContador - 1).campo4 = LocTabelaBase(locContador).campo4
                        LocTabelaBase(locContador - 1).campo5 = LocTabelaBase(locContador).campo5
                    Next
                    ' Drops the last slot, which after the shift duplicates the one before it.
                    ReDim Preserve LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1) - 1)
                    ' Deleting the only row leaves upper bound 0. IncluiNovaLinha then restores
                    ' one blank row, so the grid never ends with zero rows and Grava's row-1 test
                    ' has an entry to read.
                    If VB6ArrayMethods.UBound6(LocTabelaBase, 1) = 0 Then
                        IncluiNovaLinha("Base")
                    Else
                        tgrBase.Rows = VB6ArrayMethods.UBound6(LocTabelaBase, 1)
                        tgrBase.Refresh(0)
                    End If
                End If
            ' Função rows carry campo5 too, so all five fields are shifted.
            Case "Funcao"
                If TgrFuncao.RowIndex > 0 Then
                    For locContador = TgrFuncao.RowIndex + 1 To TgrFuncao.Rows
                        LocTabelaFuncao(locContador - 1).campo1 = LocTabelaFuncao(locContador).campo1
                        LocTabelaFuncao(locContador - 1).campo2 = LocTabelaFuncao(locContador).campo2
                        LocTabelaFuncao(locContador - 1).campo3 = LocTabelaFuncao(locContador).campo3
                        LocTabelaFuncao(locContador - 1).campo4 = LocTabelaFuncao(locContador).campo4
                        LocTabelaFuncao(locContador - 1).campo5 = LocTabelaFuncao(locContador).campo5
                    Next
                    ReDim Preserve LocTabelaFuncao(VB6ArrayMethods.UBound6(LocTabelaFuncao, 1) - 1)
                    If VB6ArrayMethods.UBound6(LocTabelaFuncao, 1) = 0 Then
                        IncluiNovaLinha("Funcao")
                    Else
                        TgrFuncao.Rows = VB6ArrayMethods.UBound6(LocTabelaFuncao, 1)
                        TgrFuncao.Refresh(0)
                    End If
                End If
            Case "Outras"
                If tgrOutras.RowIndex > 0 Then
                    For locContador = tgrOutras.RowIndex + 1 To tgrOutras.Rows
                        LocTabelaOutras(locContador - 1).campo1 = LocTabelaOutras(locContador).campo1
                        LocTabelaOutras(locContador - 1).campo2 = LocTabelaOutras(locContador).campo2
                        LocTabelaOutras(locContador - 1).campo3 = LocTabelaOutras(locContador).campo3
                        LocTabelaOutras(locContador - 1).campo4 = LocTabelaOutras(locContador).campo4
                        LocTabelaOutras(locContador - 1).campo5 = LocTabelaOutras(locContador).campo5
                    Next
                    ReDim Preserve LocTabelaOutras(VB6ArrayMethods.UBound6(LocTabelaOutras, 1) - 1)
                    If VB6ArrayMethods.UBound6(LocTabelaOutras, 1) = 0 Then
                        IncluiNovaLinha("Outras")
                    Else
                        tgrOutras.Rows = VB6ArrayMethods.UBound6(LocTabelaOutras, 1)
                        tgrOutras.Refresh(0)
                    End If
                End If
            ' Desconto, Previdência and Diárias shift only campo1 to campo4, the fields their
            ' four-column grids display.
            Case "Desconto"
                If tgrDesconto.RowIndex > 0 Then
                    For locContador = tgrDesconto.RowIndex + 1 To tgrDesconto.Rows
                        LocTabelaDesconto(locContador - 1).campo1 = LocTabelaDesconto(locContador).campo1
                        LocTabelaDesconto(locContador - 1).campo2 = LocTabelaDesconto(locContador).campo2
                        LocTabelaDesconto(locContador - 1).campo3 = LocTabelaDesconto(locContador).campo3
                        LocTabelaDesconto(locContador - 1).campo4 = LocTabelaDesconto(locContador).campo4
                    Next
                    ReDim Preserve LocTabelaDesconto(VB6ArrayMethods.UBound6(LocTabelaDesconto, 1) - 1)
                    If VB6ArrayMethods.UBound6(LocTabelaDesconto, 1) = 0 Then
                        IncluiNovaLinha("Desconto")
                    Else
                        tgrDesconto.Rows = VB6ArrayMethods.UBound6(LocTabelaDesconto, 1)
                        tgrDesconto.Refresh(0)
                    End If
                End If
            Case "Previdencia"
                If tgrPrevidencia.RowIndex > 0 Then
                    For locContador = tgrPrevidencia.RowIndex + 1 To tgrPrevidencia.Rows
                        LocTabelaPrevidencia(locContador - 1).campo1 = LocTabelaPrevidencia(locContador).campo1
                        LocTabelaPrevidencia(locContador - 1).campo2 = LocTabelaPrevidencia(locContador).campo2
                        LocTabelaPrevidencia(locContador - 1).campo3 = LocTabelaPrevidencia(locContador).campo3
                        LocTabelaPrevidencia(locContador - 1).campo4 = LocTabelaPrevidencia(locContador).campo4
                    Next
                    ReDim Preserve LocTabelaPrevidencia(VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1) - 1)
                    If VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1) = 0 Then
                        IncluiNovaLinha("Previdencia")
                    Else
                        tgrPrevidencia.Rows = VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1)
                        tgrPrevidencia.Refresh(0)
                    End If
                End If
            Case "Diarias"
                If tgrDiarias.RowIndex > 0 Then
                    For locContador = tgrDiarias.RowIndex + 1 To tgrDiarias.Rows
                        LocTabelaDiarias(locContador - 1).campo1 = LocTabelaDiarias(locContador).campo1
                        LocTabelaDiarias(locContador - 1).campo2 = LocTabelaDiarias(locContador).campo2
                        LocTabelaDiarias(locContador - 1).campo3 = LocTabelaDiarias(locContador).campo3
                        LocTabelaDiarias(locContador - 1).campo4 = LocTabelaDiarias(locContador).campo4
                    Next
                    ReDim Preserve LocTabelaDiarias(VB6ArrayMethods.UBound6(LocTabelaDiarias, 1) - 1)
                    If VB6ArrayMethods.UBound6(LocTabelaDiarias, 1) = 0 Then
                        IncluiNovaLinha("Diarias")
                    Else
                        tgrDiarias.Rows = VB6ArrayMethods.UBound6(LocTabelaDiarias, 1)
                        tgrDiarias.Refresh(0)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Order matters. Defaults and column setup come first, then LimpaFormNovo, then
    ''' Inicializacao_de_Campos to empty the arrays, and only after that Leitura, which appends to
    ''' whatever is there. Focus ends in the Base grid on tab 0.
    ''' </summary>
    Sub Form_Load()
        On Error GoTo LabErro

        ajustaPropriedadesPadrao(Form)

        ' Hides tab 5 (Diárias) and selects the first tab. The Diárias array is still loaded by
        ' Leitura and rewritten by Grava.
        picTabs.TabVisible(5) = False
        picTabs.Tab = 0

        ' The code column of every grid except Diárias gets a help button. The matching
        ' ButtonClick handlers open the Verba lookup and copy the pick into the grid.
        tgrBase.Column(1).HelpButton = True
        TgrFuncao.Column(1).HelpButton = True
        tgrOutras.Column(1).HelpButton = True
        tgrDesconto.Column(1).HelpButton = True
        tgrPrevidencia.Column(1).HelpButton = True

        ' Column 3 of Função and Outras becomes a value list. Leitura fills its entries from
        ' TORSATECGratificacaoFuncao and TORSATECOutrasRemuneracoes before any row is shown.
        TgrFuncao.VListColumn = 3
        TgrFuncao.VListStyle = 17
        tgrOutras.VListColumn = 3
        tgrOutras.VListStyle = 17

        LimpaFormNovo(Form)

        Inicializacao_de_Campos()

        Leitura()

        supVoltaCampoComSSTab(picTabs, tgrBase, 0)

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault


        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Appends one blank entry to the named array and sets the grid's Rows to the new upper bound,
    ''' which keeps grid rows 1..UBound in step with the array. Example: upper bound 2 becomes 3 and
    ''' Rows becomes 3. A new row always goes at the end, wherever the cursor is, and an unknown
    ''' Pnome does nothing.
    ''' </summary>
    Private Sub IncluiNovaLinha(ByVal Pnome As Object)
        Select Case Pnome
            Case "Base"
                ReDim Preserve LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1) + 1)
                tgrBase.Rows = VB6ArrayMethods.UBound6(LocTabelaBase, 1)
                tgrBase.Refresh(0)
            Case "Funcao"
                ReDim Preserve LocTabelaFuncao(VB6ArrayMethods.UBound6(LocTabelaFuncao, 1) + 1)
                TgrFuncao.Rows = VB6ArrayMethods.UBound6(LocTabelaFuncao, 1)
                TgrFuncao.Refresh(0)
            Case "Outras"
                ReDim Preserve LocTabelaOutras(VB6ArrayMethods.UBound6(LocTabelaOutras, 1) + 1)
                tgrOutras.Rows = VB6ArrayMethods.UBound6(LocTabelaOutras, 1)
                tgrOutras.Refresh(0)
            Case "Desconto"
                ReDim Preserve LocTabelaDesconto(VB6ArrayMethods.UBound6(LocTabelaDesconto, 1) + 1)
                tgrDesconto.Rows = VB6ArrayMethods.UBound6(LocTabelaDesconto, 1)
                tgrDesconto.Refresh(0)
            Case "Previdencia"
                ReDim Preserve LocTabelaPrevidencia(VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1) + 1)
                tgrPrevidencia.Rows = VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1)
                tgrPrevidencia.Refresh(0)
            Case "Diarias"
                ReDim Preserve LocTabelaDiarias(VB6ArrayMethods.UBound6(LocTabelaDiarias, 1) + 1)
                tgrDiarias.Rows = VB6ArrayMethods.UBound6(LocTabelaDiarias, 1)
                tgrDiarias.Refresh(0)
        End Select
    End Sub

    ''' <summary>
    ''' Empties all six categories. ReDim (0) keeps only slot 0, which no grid row maps to, and Rows
    ''' 0 shows nothing. A caller must follow with Leitura or IncluiNovaLinha, since Grava and the
    ''' Click handlers index entry 1 and beyond.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        ' Puts the first tab in front before the grids are emptied.
        picTabs.Tab = 0

        'Base
        ReDim LocTabelaBase(0)
        tgrBase.Rows = 0
        tgrBase.Refresh(0)

        'Funcao
        ReDim LocTabelaFuncao(0)
        TgrFuncao.Rows = 0
        TgrFuncao.Refresh(0)

        'Outras
        ReDim LocTabelaOutras(0)
        tgrOutras.Rows = 0
        tgrOutras.Refresh(0)

        'Desconto
        ReDim LocTabelaDesconto(0)
        tgrDesconto.Rows = 0
        tgrDesconto.Refresh(0)

        'Previdencia
        ReDim LocTabelaPrevidencia(0)
        tgrPrevidencia.Rows = 0
        tgrPrevidencia.Refresh(0)

        'Diarias
        ReDim LocTabelaDiarias(0)
        tgrDiarias.Rows = 0
        tgrDiarias.Refresh(0)


    End Sub

    ''' <summary>
    ''' Loads every category from TORSATECVerbas in code order and ends each grid with a blank row for
    ''' new entries. The arrays must have been emptied first, because rows are appended to whatever
    ''' is already there.
    ''' </summary>
    Private Sub Leitura()
        ' Reused for each category query in turn and closed after each one.
        Dim rsWork As DAORecordset

        'Base
        glbSQL = "SELECT * FROM TORSATECVerbas"
        ' Every category follows the same pattern: select its TpVerba rows sorted by cdVerba,
        ' append one entry per record, add the blank entry row and position the grid on it. A
        ' failed open leaves Leitura at once, so later categories get no rows at all, not even the
        ' blank one.
        glbSQL = glbSQL & " WHERE TpVerba = 1 "
        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, rsWork) Then
            Exit Sub
        End If

        If Not rsWork.EOF Then
            Do While Not rsWork.EOF
                ' Grows the array by one. UBound6 is recomputed on each following line, so all
                ' four assignments land in the same new last entry.
                ReDim Preserve LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1) + 1)

                LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1)).campo1 = rsWork("cdVerba").Value
                ' campo2 is the description Procuraverba returns for the code. An empty
                ' description is what CellValidate treats as an unregistered code.
                LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1)).campo2 = Procuraverba(rsWork("cdVerba").Value, " ")
                ' Null defaults: inOperacao becomes "+", which passes Grava's check, and InValor
                ' becomes a single space, which does not, so such a row must be edited before the
                ' form can save.
                LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1)).campo3 = If(IsNull(rsWork("inOperacao").Value), "+", rsWork("inOperacao").Value)
                LocTabelaBase(VB6ArrayMethods.UBound6(LocTabelaBase, 1)).campo4 = If(IsNull(rsWork("InValor").Value), " ", rsWork("InValor").Value)
                rsWork.MoveNext()
            Loop
        End If
        ' This blank row after the loaded ones is where new codes are typed, and it is where
        ' Grava's loops stop.
        IncluiNovaLinha("Base")
        supTGPosicionaUltimaLinha(tgrBase)

        tgrBase.Refresh(0)
        rsWork.Close()

        'Função
        glbSQL = "Select * from TORSATECGratificacaoFuncao order by cdGratificacao"
        ' Builds the value list for Função column 3 from TORSATECGratificacaoFuncao, numbering
        ' entries from 1 with locContador.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, snpWork) Then
            Exit Sub
        End If
        locContador = 0
        Do While Not snpWork.EOF
            locContador += 1
            ' Each entry's data is the code formatted with "##", which is what a pick stores in
            ' campo5. Its text is that same code, a dash and the description, e.g. code 7 shows as
            ' "7-" followed by its description.
            TgrFuncao.VListData(locContador) = VB6Methods.Format6(snpWork("cdGratificacao").Value, "##", 0, 0)
            TgrFuncao.VListText(locContador) = VB6Methods.Format6(snpWork("cdGratificacao").Value, "##", 0, 0) & "-" & snpWork("dsGratificacao").Value
            snpWork.MoveNext()
        Loop

        snpWork.Close()

        'Funcao
        glbSQL = "SELECT * FROM TORSATECVerbas"
        glbSQL = glbSQL & " WHERE TpVerba = 2 "
        glbSQL = glbSQL & " ORDER BY cdVerba "
        ' Função rows (TpVerba 2). Unlike Base, each one also checks its stored type below.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, rsWork) Then
            Exit Sub
        End If

        If Not rsWork.EOF Then
            Do While Not rsWork.EOF
                ReDim Preserve LocTabelaFuncao(VB6ArrayMethods.UBound6(LocTabelaFuncao, 1) + 1)

                LocTabelaFuncao(VB6ArrayMethods.UBound6(LocTabelaFuncao, 1)).campo1 = rsWork("cdVerba").Value
                LocTabelaFuncao(VB6ArrayMethods.UBound6(LocTabelaFuncao, 1)).campo2 = Procuraverba(rsWork("cdVerba").Value, " ")
                LocTabelaFuncao(VB6ArrayMethods.UBound6(LocTabelaFuncao, 1)).campo3 = If(IsNull(rsWork("inOperacao").Value), "+", rsWork("inOperacao").Value)
                LocTabelaFuncao(VB6ArrayMethods.UBound6(LocTabelaFuncao, 1)).campo4 = If(IsNull(rsWork("InValor").Value), " ", rsWork("InValor").Value)

                ' Looks up the row's cdTipo in TORSATECGratificacaoFuncao. campo5 is filled with
                ' the formatted cdTipo only when that type still exists; otherwise campo5 is empty
                ' and Grava writes Cdtipo 0.
                glbSQL = "Select * from TORSATECGratificacaoFuncao Where cdGratificacao = " & rsWork("cdTipo").Value
                ' Not applied to the Boolean result and compared with 0 is True exactly when
                ' supCreateRecordset succeeded, so the EOF test runs only after a successful open.
                ' This lookup's result is read from glbSnapShot, not rsWork.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma)) = 0 Then
                    If glbSnapShot.EOF Then
                        LocTabelaFuncao(VB6ArrayMethods.UBound6(LocTabelaFuncao, 1)).campo5 = ""
                    Else
                        LocTabelaFuncao(VB6ArrayMethods.UBound6(LocTabelaFuncao, 1)).campo5 = VB6Methods.Format6(rsWork("cdTipo").Value, "##", 0, 0)
                    End If
                End If
                ' glbSnapShot is closed after every lookup, whether or not the open succeeded.
                glbSnapShot.Close()
                rsWork.MoveNext()
            Loop
        End If

        ' The blank entry row and positioning for Função, as for Base.
        IncluiNovaLinha("Funcao")
        supTGPosicionaUltimaLinha(TgrFuncao)
        TgrFuncao.Refresh(0)
        rsWork.Close()


        'Outras Remunerações
        glbSQL = "Select * from TORSATECOutrasRemuneracoes order by cdOutraRemuneracao"
        ' Same value-list build for Outras column 3, from TORSATECOutrasRemuneracoes, again
        ' numbered from 1.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, snpWork) Then
            Exit Sub
        End If
        locContador = 0
        Do While Not snpWork.EOF
            locContador += 1
            tgrOutras.VListData(locContador) = VB6Methods.Format6(snpWork("cdOutraRemuneracao").Value, "##", 0, 0)
            tgrOutras.VListText(locContador) = VB6Methods.Format6(snpWork("cdOutraRemuneracao").Value, "##", 0, 0) & "-" & snpWork("dsOutraRemuneracao").Value
            snpWork.MoveNext()
        Loop

        snpWork.Close()

        'Outras
        glbSQL = "SELECT * FROM TORSATECVerbas"
        glbSQL = glbSQL & " WHERE TpVerba = 3 "
        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, rsWork) Then
            Exit Sub
        End If

        If Not rsWork.EOF Then
            Do While Not rsWork.EOF
                ReDim Preserve LocTabelaOutras(VB6ArrayMethods.UBound6(LocTabelaOutras, 1) + 1)

                LocTabelaOutras(VB6ArrayMethods.UBound6(LocTabelaOutras, 1)).campo1 = rsWork("cdVerba").Value
                LocTabelaOutras(VB6ArrayMethods.UBound6(LocTabelaOutras, 1)).campo2 = Procuraverba(rsWork("cdVerba").Value, " ")
                LocTabelaOutras(VB6ArrayMethods.UBound6(LocTabelaOutras, 1)).campo3 = If(IsNull(rsWork("inOperacao").Value), "+", rsWork("inOperacao").Value)
                LocTabelaOutras(VB6ArrayMethods.UBound6(LocTabelaOutras, 1)).campo4 = If(IsNull(rsWork("InValor").Value), " ", rsWork("InValor").Value)
                ' Outras rows keep their cdTipo in campo5 only if it still exists in
                ' TORSATECOutrasRemuneracoes, mirroring the Função check, including reading
                ' glbSnapShot.
                glbSQL = "Select * from TORSATECOutrasRemuneracoes Where cdOutraRemuneracao = " & rsWork("cdTipo").Value
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma)) = 0 Then
                    If glbSnapShot.EOF Then
                        LocTabelaOutras(VB6ArrayMethods.UBound6(LocTabelaOutras, 1)).campo5 = ""
                    Else
                        LocTabelaOutras(VB6ArrayMethods.UBound6(LocTabelaOutras, 1)).campo5 = VB6Methods.Format6(rsWork("cdTipo").Value, "##", 0, 0)
                    End If
                End If
                glbSnapShot.Close()

                rsWork.MoveNext()
            Loop
        End If

        IncluiNovaLinha("Outras")
        supTGPosicionaUltimaLinha(tgrOutras)
        tgrOutras.Refresh(0)
        rsWork.Close()


        'Desconto
        glbSQL = "SELECT * FROM TORSATECVerbas"
        ' Desconto rows (TpVerba 4) store no type, so no second lookup is made.
        glbSQL = glbSQL & " WHERE TpVerba = 4 "
        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, rsWork) Then
            Exit Sub
        End If

        If Not rsWork.EOF Then
            Do While Not rsWork.EOF
                ReDim Preserve LocTabelaDesconto(VB6ArrayMethods.UBound6(LocTabelaDesconto, 1) + 1)

                LocTabelaDesconto(VB6ArrayMethods.UBound6(LocTabelaDesconto, 1)).campo1 = rsWork("cdVerba").Value
                LocTabelaDesconto(VB6ArrayMethods.UBound6(LocTabelaDesconto, 1)).campo2 = Procuraverba(rsWork("cdVerba").Value, " ")
                LocTabelaDesconto(VB6ArrayMethods.UBound6(LocTabelaDesconto, 1)).campo3 = If(IsNull(rsWork("inOperacao").Value), "+", rsWork("inOperacao").Value)
                LocTabelaDesconto(VB6ArrayMethods.UBound6(LocTabelaDesconto, 1)).campo4 = If(IsNull(rsWork("InValor").Value), " ", rsWork("InValor").Value)

                rsWork.MoveNext()
            Loop
        End If

        IncluiNovaLinha("Desconto")
        supTGPosicionaUltimaLinha(tgrDesconto)
        tgrDesconto.Refresh(0)
        rsWork.Close()


        'Previdência
        glbSQL = "SELECT * FROM TORSATECVerbas"
        ' Previdência rows (TpVerba 5), loaded like Desconto.
        glbSQL = glbSQL & " WHERE TpVerba = 5 "
        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, rsWork) Then
            Exit Sub
        End If

        If Not rsWork.EOF Then
            Do While Not rsWork.EOF
                ReDim Preserve LocTabelaPrevidencia(VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1) + 1)

                LocTabelaPrevidencia(VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1)).campo1 = rsWork("cdVerba").Value
                LocTabelaPrevidencia(VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1)).campo2 = Procuraverba(rsWork("cdVerba").Value, " ")
                LocTabelaPrevidencia(VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1)).campo3 = If(IsNull(rsWork("inOperacao").Value), "+", rsWork("inOperacao").Value)
                LocTabelaPrevidencia(VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1)).campo4 = If(IsNull(rsWork("InValor").Value), " ", rsWork("InValor").Value)

                rsWork.MoveNext()
            Loop
        End If

        IncluiNovaLinha("Previdencia")
        supTGPosicionaUltimaLinha(tgrPrevidencia)
        tgrPrevidencia.Refresh(0)
        rsWork.Close()

        'Diárias
        glbSQL = "SELECT * FROM TORSATECVerbas"
        ' Diárias rows (TpVerba 6), loaded like Desconto even though their tab is hidden.
        glbSQL = glbSQL & " WHERE TpVerba = 6 "
        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, rsWork) Then
            Exit Sub
        End If

        If Not rsWork.EOF Then
            Do While Not rsWork.EOF
                ReDim Preserve LocTabelaDiarias(VB6ArrayMethods.UBound6(LocTabelaDiarias, 1) + 1)

                LocTabelaDiarias(VB6ArrayMethods.UBound6(LocTabelaDiarias, 1)).campo1 = rsWork("cdVerba").Value
                LocTabelaDiarias(VB6ArrayMethods.UBound6(LocTabelaDiarias, 1)).campo2 = Procuraverba(rsWork("cdVerba").Value, " ")
                LocTabelaDiarias(VB6ArrayMethods.UBound6(LocTabelaDiarias, 1)).campo3 = If(IsNull(rsWork("inOperacao").Value), "+", rsWork("inOperacao").Value)
                LocTabelaDiarias(VB6ArrayMethods.UBound6(LocTabelaDiarias, 1)).campo4 = If(IsNull(rsWork("InValor").Value), " ", rsWork("InValor").Value)

                rsWork.MoveNext()
            Loop
        End If

        IncluiNovaLinha("Diarias")
        supTGPosicionaUltimaLinha(tgrDiarias)
        tgrDiarias.Refresh(0)
        rsWork.Close()

    End Sub

    ''' <summary>
    ''' Opens every row of Empresa into snpEmpresa. A failed open is not reported, since the If body
    ''' is empty.
    ''' </summary>
    Private Sub LeNomeEmpresa()

        glbSQL = "Select * from Empresa "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForward, glbPlataforma, snpEmpresa) Then
        End If

    End Sub

    ''' <summary>
    ''' Cell edits are handed to the shared grid helper supTGCellChange.
    ''' </summary>
    Sub TgrBase_CellChange()
        On Error GoTo LabErro
        supTGCellChange(tgrBase)
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Column 2 is the description Procuraverba fills, so a click on it is redirected to column 1,
    ''' keeping the description out of direct editing.
    ''' </summary>
    Sub TgrBase_Click()
        On Error GoTo LabErro


        If tgrBase.ColumnIndex = 2 Then tgrBase.ColumnIndex = 1

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' A non-empty glbItemSelect after ConsultaTabela means a code was picked. supTGItemSelect
    ''' places it in the grid, and a TAB keystroke moves the cursor on. glbItemSelect is then set to
    ''' Null6, so a later handler does not reuse the old pick. The pointer shows an hourglass while
    ''' the lookup runs.
    ''' </summary>
    Sub TgrBase_ButtonClick()
        'Consulta a Tabela de Verbas 
        On Error GoTo LabErro

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then
            supTGItemSelect(tgrBase)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The grid pulls every displayed cell from here: Row is the array index, and columns 1 to 4
    ''' map to campo1 to campo4. Nothing is supplied while the grid has no current row (RowIndex 0).
    ''' </summary>
    Sub TgrBase_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrBase.Fetch
        On Error GoTo LabErro

        If tgrBase.RowIndex = 0 Then Exit Sub

        Select Case col
            Case 1
                Value = LocTabelaBase(Row).campo1
            Case 2
                Value = LocTabelaBase(Row).campo2
            Case 3
                Value = LocTabelaBase(Row).campo3
            Case 4
                Value = LocTabelaBase(Row).campo4
        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub tgrBase_Enter()
        On Error GoTo LabErro

        supTGGotFocus(tgrBase)
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' supTGKeyDown turns a key into an action code. Only the five codes below are acted on, and
    ''' insert always appends at the end.
    ''' </summary>
    Sub TgrBase_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo LabErro

        Select Case supTGKeyDown(tgrBase, KeyCode, Shift)
            Case 800   'Referencia pelo botao Limpa
                supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
            Case 900   'Referencia pela SButtonBar
                supVoltaCampo(sbbButtonBar)
            Case 1000  'Insere linha
                IncluiNovaLinha("Base")
            Case 1100  'Exclui linha
                excluilinha("Base")
            Case 1200  'Chamou zoom
                Call TgrBase_ButtonClick()
        End Select
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The Row argument is ignored; a new blank row is added at the end of the array.
    ''' </summary>
    Sub TgrBase_RowInsert(ByVal Row As Integer)
        On Error GoTo LabErro

        Call IncluiNovaLinha("Base")
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes the row at the grid's RowIndex; the Row argument is not used.
    ''' </summary>
    Sub TgrBase_RowDelete(ByVal Row As Integer)
        On Error GoTo LabErro

        excluilinha("Base")
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub tgrBase_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo LabErro

        supTGKeyPress(tgrBase, KeyAscii)
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' When supTGLostFocus returns 1, focus is forced back into this grid with tab 0 selected.
    ''' </summary>
    Sub tgrBase_Leave()
        On Error GoTo LabErro

        If supTGLostFocus(tgrBase) = 1 Then
            supVoltaCampoComSSTab(picTabs, tgrBase, 0)
        End If

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Row moves are passed to supTGRowChange.
    ''' </summary>
    Sub tgrBase_RowChange()
        On Error GoTo LabErro

        supTGRowChange(tgrBase)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Runs when an edited cell is committed; setting Cancel keeps the user in the cell. When
    ''' supValidaCampo returns False, none of the checks below run and the value is left alone.
    ''' </summary>
    Sub TgrBase_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        On Error GoTo LabErro

        If Not supValidaCampo(tgrBase) Then
            Exit Sub
        End If

        Select Case col
            Case 1
                ' An unchanged code needs no lookup or duplicate check.
                If LocTabelaBase(Row).campo1 = Value Then Exit Sub
                ' Clearing the code of any row above the last deletes that row through
                ' excluilinha. On the last, blank row an empty code falls through and is stored as
                ' empty.
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaBase, 1) Then
                        Cancel = False
                        excluilinha("Base")
                        Exit Sub
                    End If
                Else
                    ' Codes are compared by Val, so "7" and "007" clash, and the row being edited
                    ' is skipped. Example: with rows holding 10 and 20, typing 20 into row 1 is
                    ' refused.
                    For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaBase, 1)
                        If Val(LocTabelaBase(locContador).campo1) = Val(Value) And locContador <> Row Then
                            supSMsgBox("Verba já informada!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Next
                    ' campo2 is assigned before the test, so a refused code leaves the row with an
                    ' empty description.
                    LocTabelaBase(Row).campo2 = Procuraverba(Val(Value), " ")
                    If LocTabelaBase(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    tgrBase.Refresh(0)
                End If
                ' Stored as typed; Grava applies Val only when writing.
                LocTabelaBase(Row).campo1 = Value

            Case 3
                ' An empty operation on a row above the last is accepted without being stored. On
                ' the last row it falls through and fails the "+"/"-" test.
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaBase, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                End If
                If Value <> "-" And Value <> "+" Then
                    supSMsgBox("Operação inválida!", 48)
                    Cancel = True
                    Exit Sub
                End If
                LocTabelaBase(Row).campo3 = Value
                tgrBase.Refresh(0)

            ' Same empty-value rule for the indicator. Anything other than M or I, in either case,
            ' is refused, and the accepted value is stored upper-case.
            Case 4
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaBase, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                End If
                If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                    supSMsgBox("Indicador Valor inválido!", 48)
                    Cancel = True
                    Exit Sub
                End If
                LocTabelaBase(Row).campo4 = UCase(Value)
                tgrBase.Refresh(0)

        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub 'FIM 

    ''' <summary>
    ''' Desconto cell edits are handed to supTGCellChange.
    ''' </summary>
    Sub tgrDesconto_CellChange()
        On Error GoTo LabErro
        supTGCellChange(tgrDesconto)
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Redirects clicks on the description column back to the code column, as in the Base grid.
    ''' </summary>
    Sub tgrDesconto_Click()
        On Error GoTo LabErro

        If tgrDesconto.ColumnIndex = 2 Then tgrDesconto.ColumnIndex = 1

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' After the lookup, a picked code goes into the Desconto grid, a TAB moves on, and
    ''' glbItemSelect is cleared to Null6.
    ''' </summary>
    Sub tgrDesconto_ButtonClick()
        'Consulta a Tabela de Verbas 
        On Error GoTo LabErro

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then
            supTGItemSelect(tgrDesconto)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Desconto cells come from LocTabelaDesconto, columns 1 to 4 mapping to campo1 to campo4, with
    ''' no value while RowIndex is 0.
    ''' </summary>
    Sub tgrDesconto_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrDesconto.Fetch
        On Error GoTo LabErro

        If tgrDesconto.RowIndex = 0 Then Exit Sub

        Select Case col
            Case 1
                Value = LocTabelaDesconto(Row).campo1
            Case 2
                Value = LocTabelaDesconto(Row).campo2
            Case 3
                Value = LocTabelaDesconto(Row).campo3
            Case 4
                Value = LocTabelaDesconto(Row).campo4
        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Entering the grid runs the shared supTGGotFocus.
    ''' </summary>
    Sub tgrDesconto_Enter()
        On Error GoTo LabErro

        supTGGotFocus(tgrDesconto)
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same key actions as Base, applied to the Desconto array.
    ''' </summary>
    Sub tgrDesconto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo LabErro

        Select Case supTGKeyDown(tgrDesconto, KeyCode, Shift)
            Case 800   'Referencia pelo botao Limpa
                supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
            Case 900   'Referencia pela SButtonBar
                supVoltaCampo(sbbButtonBar)
            Case 1000  'Insere linha
                IncluiNovaLinha("Desconto")
            Case 1100  'Exclui linha
                excluilinha("Desconto")
            Case 1200  'Chamou zoom
                Call tgrDesconto_ButtonClick()
        End Select
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Appends a blank Desconto row at the end, whatever Row says.
    ''' </summary>
    Sub tgrDesconto_RowInsert(ByVal Row As Integer)
        On Error GoTo LabErro

        Call IncluiNovaLinha("Desconto")
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes the Desconto row at RowIndex.
    ''' </summary>
    Sub tgrDesconto_RowDelete(ByVal Row As Integer)
        On Error GoTo LabErro

        excluilinha("Desconto")
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Key presses are filtered by supTGKeyPress.
    ''' </summary>
    Sub tgrDesconto_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo LabErro

        supTGKeyPress(tgrDesconto, KeyAscii)
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Forced refocus returns to the Desconto grid on tab 3.
    ''' </summary>
    Sub tgrDesconto_Leave()
        On Error GoTo LabErro

        If supTGLostFocus(tgrDesconto) = 1 Then
            supVoltaCampoComSSTab(picTabs, tgrDesconto, 3)
        End If

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Row moves are passed to supTGRowChange.
    ''' </summary>
    Sub tgrDesconto_RowChange()
        On Error GoTo LabErro

        supTGRowChange(tgrDesconto)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validation rules match the Base grid, applied to LocTabelaDesconto.
    ''' </summary>
    Sub tgrDesconto_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        On Error GoTo LabErro

        If Not supValidaCampo(tgrDesconto) Then
            Exit Sub
        End If

        Select Case col
            Case 1
                ' An unchanged code is accepted without checks.
                If LocTabelaDesconto(Row).campo1 = Value Then Exit Sub
                ' An empty code deletes any row but the last; on the last row it is stored as
                ' empty.
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaDesconto, 1) Then
                        Cancel = False
                        excluilinha("Desconto")
                        Exit Sub
                    End If
                Else
                    ' Duplicate test by numeric value, skipping the edited row.
                    For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaDesconto, 1)
                        If Val(LocTabelaDesconto(locContador).campo1) = Val(Value) And locContador <> Row Then
                            supSMsgBox("Verba já informada!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Next
                    ' An unknown code leaves campo2 empty and is refused.
                    LocTabelaDesconto(Row).campo2 = Procuraverba(Val(Value), " ")
                    If LocTabelaDesconto(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    tgrDesconto.Refresh(0)
                End If
                ' The code is kept as typed.
                LocTabelaDesconto(Row).campo1 = Value
            Case 3
                ' An empty operation is accepted on upper rows only; on the last row it fails the
                ' "+"/"-" test.
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaDesconto, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                End If
                If Value <> "-" And Value <> "+" Then
                    supSMsgBox("Operação inválida!", 48)
                    Cancel = True
                    Exit Sub
                End If
                LocTabelaDesconto(Row).campo3 = Value
                tgrDesconto.Refresh(0)

            Case 4
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaDesconto, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                End If
                If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                    supSMsgBox("Indicador Valor inválido!", 48)
                    Cancel = True
                    Exit Sub
                End If
                LocTabelaDesconto(Row).campo4 = UCase(Value)
                tgrDesconto.Refresh(0)

        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub 'FIM 

    ''' <summary>
    ''' Diárias cell edits are handed to supTGCellChange.
    ''' </summary>
    Sub tgrDiarias_CellChange()
        On Error GoTo LabErro
        supTGCellChange(tgrDiarias)
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Description column clicks go to column 1.
    ''' </summary>
    Sub tgrDiarias_Click()
        On Error GoTo LabErro

        If tgrDiarias.ColumnIndex = 2 Then tgrDiarias.ColumnIndex = 1

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' A pick from the Verba lookup goes into the Diárias grid, followed by a TAB; glbItemSelect is
    ''' then cleared.
    ''' </summary>
    Sub tgrDiarias_ButtonClick()
        'Consulta a Tabela de Verbas 
        On Error GoTo LabErro

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then
            supTGItemSelect(tgrDiarias)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Diárias cells come from LocTabelaDiarias, columns 1 to 4 mapping to campo1 to campo4.
    ''' </summary>
    Sub tgrDiarias_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrDiarias.Fetch
        On Error GoTo LabErro

        If tgrDiarias.RowIndex = 0 Then Exit Sub

        Select Case col
            Case 1
                Value = LocTabelaDiarias(Row).campo1
            Case 2
                Value = LocTabelaDiarias(Row).campo2
            Case 3
                Value = LocTabelaDiarias(Row).campo3
            Case 4
                Value = LocTabelaDiarias(Row).campo4
        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Entering the grid runs supTGGotFocus.
    ''' </summary>
    Sub tgrDiarias_Enter()
        On Error GoTo LabErro

        supTGGotFocus(tgrDiarias)
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same key actions as the other grids, applied to the Diárias array.
    ''' </summary>
    Sub tgrDiarias_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo LabErro

        Select Case supTGKeyDown(tgrDiarias, KeyCode, Shift)
            Case 800   'Referencia pelo botao Limpa
                supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
            Case 900   'Referencia pela SButtonBar
                supVoltaCampo(sbbButtonBar)
            Case 1000  'Insere linha
                IncluiNovaLinha("Diarias")
            Case 1100  'Exclui linha
                excluilinha("Diarias")
            Case 1200  'Chamou zoom
                Call tgrDiarias_ButtonClick()
        End Select
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Appends a blank Diárias row at the end.
    ''' </summary>
    Sub tgrDiarias_RowInsert(ByVal Row As Integer)
        On Error GoTo LabErro

        Call IncluiNovaLinha("Diarias")
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes the Diárias row at RowIndex.
    ''' </summary>
    Sub tgrDiarias_RowDelete(ByVal Row As Integer)
        On Error GoTo LabErro

        excluilinha("Diarias")
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Key presses are filtered by supTGKeyPress.
    ''' </summary>
    Sub tgrDiarias_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo LabErro

        supTGKeyPress(tgrDiarias, KeyAscii)
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Forced refocus selects tab 5 and the Diárias grid.
    ''' </summary>
    Sub tgrDiarias_Leave()
        On Error GoTo LabErro

        If supTGLostFocus(tgrDiarias) = 1 Then
            supVoltaCampoComSSTab(picTabs, tgrDiarias, 5)
        End If

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Row moves are passed to supTGRowChange.
    ''' </summary>
    Sub tgrDiarias_RowChange()
        On Error GoTo LabErro

        supTGRowChange(tgrDiarias)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same column 1, 3 and 4 rules as the Base grid, applied to LocTabelaDiarias.
    ''' </summary>
    Sub tgrDiarias_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        On Error GoTo LabErro

        If Not supValidaCampo(tgrDiarias) Then
            Exit Sub
        End If

        Select Case col
            Case 1
                ' An unchanged code is accepted without checks; an empty one deletes any row but
                ' the last.
                If LocTabelaDiarias(Row).campo1 = Value Then Exit Sub
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaDiarias, 1) Then
                        Cancel = False
                        excluilinha("Diarias")
                        Exit Sub
                    End If
                Else
                    ' Refuses a code already present in another row, compared by Val.
                    For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaDiarias, 1)
                        If Val(LocTabelaDiarias(locContador).campo1) = Val(Value) And locContador <> Row Then
                            supSMsgBox("Verba já informada!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Next
                    ' Procuraverba must return a description, or the code is refused.
                    LocTabelaDiarias(Row).campo2 = Procuraverba(Val(Value), " ")
                    If LocTabelaDiarias(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    tgrDiarias.Refresh(0)
                End If
                ' The code is kept as typed.
                LocTabelaDiarias(Row).campo1 = Value
            Case 3
                ' An empty operation is accepted on upper rows without being stored.
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaDiarias, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                End If
                If Value <> "-" And Value <> "+" Then
                    supSMsgBox("Operação inválida!", 48)
                    Cancel = True
                    Exit Sub
                End If
                LocTabelaDiarias(Row).campo3 = Value
                tgrDiarias.Refresh(0)

            Case 4
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaDiarias, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                End If
                If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                    supSMsgBox("Indicador Valor inválido!", 48)
                    Cancel = True
                    Exit Sub
                End If
                LocTabelaDiarias(Row).campo4 = UCase(Value)
                tgrDiarias.Refresh(0)

        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub 'FIM 



    ''' <summary>
    ''' Função cell edits are handed to supTGCellChange.
    ''' </summary>
    Sub TgrFuncao_CellChange()
        On Error GoTo LabErro

        supTGCellChange(TgrFuncao)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps the cursor off the description column.
    ''' </summary>
    Sub TgrFuncao_Click()
        On Error GoTo LabErro

        If TgrFuncao.ColumnIndex = 2 Then TgrFuncao.ColumnIndex = 1
        ' Columns 3 to 5 cannot be entered until the row has a code; the cursor is sent back to
        ' column 1. With RowIndex 0 this reads slot 0, which is always empty.
        If TgrFuncao.ColumnIndex > 2 Then
            If LocTabelaFuncao(TgrFuncao.RowIndex).campo1 = "" Then
                TgrFuncao.ColumnIndex = 1
            End If
        End If

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' A picked code goes into the Função grid, followed by a TAB; glbItemSelect is then cleared.
    ''' </summary>
    Sub TgrFuncao_ButtonClick()
        'Consulta a Tabela de Verbas 
        On Error GoTo LabErro

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then
            supTGItemSelect(TgrFuncao)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Five-column mapping: 1 is campo1, 2 campo2, 3 the type in campo5, 4 the operation in campo3,
    ''' 5 the indicator in campo4. Nothing is supplied while RowIndex is 0.
    ''' </summary>
    Sub TgrFuncao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TgrFuncao.Fetch
        On Error GoTo LabErro

        If TgrFuncao.RowIndex = 0 Then Exit Sub

        Select Case col
            Case 1
                Value = LocTabelaFuncao(Row).campo1
            Case 2
                Value = LocTabelaFuncao(Row).campo2
            Case 3
                Value = LocTabelaFuncao(Row).campo5
            Case 4
                Value = LocTabelaFuncao(Row).campo3
            Case 5
                Value = LocTabelaFuncao(Row).campo4
        End Select


        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Entering the grid runs supTGGotFocus.
    ''' </summary>
    Sub TgrFuncao_Enter()
        On Error GoTo LabErro

        supTGGotFocus(TgrFuncao)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Key actions apply to the Função array; insert always appends at the end.
    ''' </summary>
    Sub TgrFuncao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        'Tratamento para inserir linha, para excluir entre outros
        On Error GoTo LabErro

        Select Case supTGKeyDown(TgrFuncao, KeyCode, Shift)
            Case 800   'Referencia pelo botao Limpa
                supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
            Case 900   'Referencia pela SButtonBar
                supVoltaCampo(sbbButtonBar)
            Case 1000  'Insere linha
                IncluiNovaLinha("Funcao")
            Case 1100  'Exclui linha
                excluilinha("Funcao")
            Case 1200  'Chamou zoom
                Call TgrFuncao_ButtonClick()
        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Appends a blank Função row at the end.
    ''' </summary>
    Sub TgrFuncao_RowInsert(ByVal Row As Integer)
        On Error GoTo LabErro

        Call IncluiNovaLinha("Funcao")

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes the Função row at RowIndex, shifting all five fields.
    ''' </summary>
    Sub TgrFuncao_RowDelete(ByVal Row As Integer)
        On Error GoTo LabErro

        excluilinha("Funcao")

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Key presses are filtered by supTGKeyPress.
    ''' </summary>
    Sub TgrFuncao_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo LabErro

        supTGKeyPress(TgrFuncao, KeyAscii)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Forced refocus selects tab 1 and the Função grid.
    ''' </summary>
    Sub TgrFuncao_Leave()
        On Error GoTo LabErro

        If supTGLostFocus(TgrFuncao) = 1 Then
            supVoltaCampoComSSTab(picTabs, TgrFuncao, 1)
        End If

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Row moves are passed to supTGRowChange.
    ''' </summary>
    Sub TgrFuncao_RowChange()
        On Error GoTo LabErro

        supTGRowChange(TgrFuncao)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The column numbers here follow TgrFuncao_Fetch, so the operation is column 4 and the
    ''' indicator column 5, not 3 and 4 as in the four-column grids.
    ''' </summary>
    Sub TgrFuncao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        On Error GoTo LabErro

        If Not supValidaCampo(TgrFuncao) Then
            Exit Sub
        End If

        Select Case col
            Case 1
                ' An unchanged code is accepted; an empty code deletes any row but the last.
                If LocTabelaFuncao(Row).campo1 = Value Then Exit Sub
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaFuncao, 1) Then
                        Cancel = False
                        excluilinha("Funcao")
                        Exit Sub
                    End If
                Else
                    ' Refuses a code already used in another Função row, compared by Val.
                    For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaFuncao, 1)
                        If Val(LocTabelaFuncao(locContador).campo1) = Val(Value) And locContador <> Row Then
                            supSMsgBox("Verba já informada!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Next
                    LocTabelaFuncao(Row).campo2 = Procuraverba(Val(Value), " ")
                    If LocTabelaFuncao(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    TgrFuncao.Refresh(0)
                End If
                LocTabelaFuncao(Row).campo1 = Value
            ' The type column accepts any value unchecked and stores it in campo5. Grava later
            ' keeps only its first two characters, or 0 when it is empty.
            Case 3
                LocTabelaFuncao(Row).campo5 = Value
            ' Operation in column 4: empty is accepted on upper rows, and otherwise only "+" or
            ' "-" is allowed.
            Case 4

                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaFuncao, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                End If
                If Value <> "-" And Value <> "+" Then
                    supSMsgBox("Operação inválida!", 48)
                    Cancel = True
                    Exit Sub
                End If
                LocTabelaFuncao(Row).campo3 = Value
                TgrFuncao.Refresh(0)
            ' Indicator in column 5: M or I, stored upper-case.
            Case 5
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaFuncao, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                End If
                If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                    supSMsgBox("Indicador Valor inválido!", 48)
                    Cancel = True
                    Exit Sub
                End If
                LocTabelaFuncao(Row).campo4 = UCase(Value)
                TgrFuncao.Refresh(0)

        End Select
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Outras cell edits are handed to supTGCellChange.
    ''' </summary>
    Sub tgrOutras_CellChange()
        On Error GoTo LabErro

        supTGCellChange(tgrOutras)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same click rules as TgrFuncao: no editing of the description, and no columns past 2 until
    ''' the row has a code.
    ''' </summary>
    Sub tgrOutras_Click()
        On Error GoTo LabErro

        If tgrOutras.ColumnIndex = 2 Then tgrOutras.ColumnIndex = 1
        If tgrOutras.ColumnIndex > 2 Then
            If LocTabelaOutras(tgrOutras.RowIndex).campo1 = "" Then
                tgrOutras.ColumnIndex = 1
            End If
        End If

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' A picked code goes into the Outras grid, followed by a TAB; glbItemSelect is then cleared.
    ''' </summary>
    Sub tgrOutras_ButtonClick()
        'Consulta a Tabela de Verbas
        On Error GoTo LabErro

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then
            supTGItemSelect(tgrOutras)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    Sub tgrOutras_ColumnChange()

    End Sub


    ''' <summary>
    ''' Same five-column mapping as Função: column 3 shows the type in campo5, and columns 4 and 5
    ''' show campo3 and campo4.
    ''' </summary>
    Sub tgrOutras_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrOutras.Fetch
        On Error GoTo LabErro

        If tgrOutras.RowIndex = 0 Then Exit Sub

        Select Case col
            Case 1
                Value = LocTabelaOutras(Row).campo1
            Case 2
                Value = LocTabelaOutras(Row).campo2
            Case 3
                Value = LocTabelaOutras(Row).campo5
            Case 4
                Value = LocTabelaOutras(Row).campo3
            Case 5
                Value = LocTabelaOutras(Row).campo4
        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Entering the grid runs supTGGotFocus.
    ''' </summary>
    Sub tgrOutras_Enter()
        On Error GoTo LabErro

        supTGGotFocus(tgrOutras)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Key actions apply to the Outras array.
    ''' </summary>
    Sub tgrOutras_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        'Tratamento para inserir linha, para excluir entre outros
        On Error GoTo LabErro

        Select Case supTGKeyDown(tgrOutras, KeyCode, Shift)
            Case 800   'Referencia pelo botao Limpa
                supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
            Case 900   'Referencia pela SButtonBar
                supVoltaCampo(sbbButtonBar)
            Case 1000  'Insere linha
                IncluiNovaLinha("Outras")
            Case 1100  'Exclui linha
                excluilinha("Outras")
            Case 1200  'Chamou zoom
                Call tgrOutras_ButtonClick()
        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Appends a blank Outras row at the end.
    ''' </summary>
    Sub tgrOutras_RowInsert(ByVal Row As Integer)
        On Error GoTo LabErro

        Call IncluiNovaLinha("Outras")

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes the Outras row at RowIndex, shifting all five fields.
    ''' </summary>
    Sub tgrOutras_RowDelete(ByVal Row As Integer)
        On Error GoTo LabErro

        excluilinha("Outras")

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Key presses are filtered by supTGKeyPress.
    ''' </summary>
    Sub tgrOutras_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo LabErro

        supTGKeyPress(tgrOutras, KeyAscii)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Forced refocus selects tab 2 and the Outras grid.
    ''' </summary>
    Sub tgrOutras_Leave()
        On Error GoTo LabErro

        If supTGLostFocus(tgrOutras) = 1 Then
            supVoltaCampoComSSTab(picTabs, tgrOutras, 2)
        End If
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Row moves are passed to supTGRowChange.
    ''' </summary>
    Sub tgrOutras_RowChange()
        On Error GoTo LabErro

        supTGRowChange(tgrOutras)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Five-column rules as in TgrFuncao_CellValidate, applied to LocTabelaOutras.
    ''' </summary>
    Sub tgrOutras_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        On Error GoTo LabErro

        If Not supValidaCampo(tgrOutras) Then
            Exit Sub
        End If

        Select Case col
            Case 1
                ' An unchanged code is accepted; an empty one deletes any row but the last.
                If LocTabelaOutras(Row).campo1 = Value Then Exit Sub
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaOutras, 1) Then
                        Cancel = False
                        excluilinha("Outras")
                        Exit Sub
                    End If
                Else
                    ' Refuses a duplicate code, compared by Val and skipping the edited row.
                    For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaOutras, 1)
                        If Val(LocTabelaOutras(locContador).campo1) = Val(Value) And locContador <> Row Then
                            supSMsgBox("Verba já informada!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Next
                    LocTabelaOutras(Row).campo2 = Procuraverba(Val(Value), " ")
                    If LocTabelaOutras(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    tgrOutras.Refresh(0)
                End If
                LocTabelaOutras(Row).campo1 = Value
            ' The value-list pick goes into campo5 without checks.
            Case 3
                LocTabelaOutras(Row).campo5 = Value
            ' Operation in column 4 must be "+" or "-", except for an empty value on an upper row.
            Case 4
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaOutras, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                End If
                If Value <> "-" And Value <> "+" Then
                    supSMsgBox("Operação inválida!", 48)
                    Cancel = True
                    Exit Sub
                End If
                LocTabelaOutras(Row).campo3 = Value
                tgrOutras.Refresh(0)
            ' Indicator in column 5: M or I, stored upper-case.
            Case 5
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaOutras, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                End If
                If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                    supSMsgBox("Indicador Valor inválido!", 48)
                    Cancel = True
                    Exit Sub
                End If
                LocTabelaOutras(Row).campo4 = UCase(Value)
                tgrOutras.Refresh(0)

        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Previdência cell edits are handed to supTGCellChange.
    ''' </summary>
    Sub tgrPrevidencia_CellChange()
        On Error GoTo LabErro
        supTGCellChange(tgrPrevidencia)
        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Description column clicks go to column 1.
    ''' </summary>
    Sub tgrPrevidencia_Click()
        On Error GoTo LabErro

        If tgrPrevidencia.ColumnIndex = 2 Then tgrPrevidencia.ColumnIndex = 1

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' A picked code goes into the Previdência grid, followed by a TAB; glbItemSelect is then
    ''' cleared.
    ''' </summary>
    Sub tgrPrevidencia_ButtonClick()
        'Consulta a Tabela de Verbas
        On Error GoTo LabErro

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        Call ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then
            supTGItemSelect(tgrPrevidencia)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Previdência cells come from LocTabelaPrevidencia, columns 1 to 4 mapping to campo1 to
    ''' campo4.
    ''' </summary>
    Sub tgrPrevidencia_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrPrevidencia.Fetch
        On Error GoTo LabErro

        If tgrPrevidencia.RowIndex = 0 Then Exit Sub

        Select Case col
            Case 1
                Value = LocTabelaPrevidencia(Row).campo1
            Case 2
                Value = LocTabelaPrevidencia(Row).campo2
            Case 3
                Value = LocTabelaPrevidencia(Row).campo3
            Case 4
                Value = LocTabelaPrevidencia(Row).campo4
        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Entering the grid runs supTGGotFocus.
    ''' </summary>
    Sub tgrPrevidencia_Enter()
        On Error GoTo LabErro

        supTGGotFocus(tgrPrevidencia)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Key actions apply to the Previdência array.
    ''' </summary>
    Sub tgrPrevidencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        'Tratamento para inserir linha, para excluir entre outros
        On Error GoTo LabErro

        Select Case supTGKeyDown(tgrPrevidencia, KeyCode, Shift)
            Case 800   'Referencia pelo botao Limpa
                supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
            Case 900   'Referencia pela SButtonBar
                supVoltaCampo(sbbButtonBar)
            Case 1000  'Insere linha
                IncluiNovaLinha("Previdencia")
            Case 1100  'Exclui linha
                excluilinha("Previdencia")
            Case 1200  'Chamou zoom
                Call tgrPrevidencia_ButtonClick()
        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Appends a blank Previdência row at the end.
    ''' </summary>
    Sub tgrPrevidencia_RowInsert(ByVal Row As Integer)
        On Error GoTo LabErro

        Call IncluiNovaLinha("Previdencia")

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes the Previdência row at RowIndex.
    ''' </summary>
    Sub tgrPrevidencia_RowDelete(ByVal Row As Integer)
        On Error GoTo LabErro

        excluilinha("Previdencia")

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Key presses are filtered by supTGKeyPress.
    ''' </summary>
    Sub tgrPrevidencia_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo LabErro

        supTGKeyPress(tgrPrevidencia, KeyAscii)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Forced refocus selects tab 4 and the Previdência grid.
    ''' </summary>
    Sub tgrPrevidencia_Leave()
        On Error GoTo LabErro

        If supTGLostFocus(tgrPrevidencia) = 1 Then
            supVoltaCampoComSSTab(picTabs, tgrPrevidencia, 4)
        End If

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Row moves are passed to supTGRowChange.
    ''' </summary>
    Sub tgrPrevidencia_RowChange()
        On Error GoTo LabErro

        supTGRowChange(tgrPrevidencia)

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same four-column rules as the Base grid, applied to LocTabelaPrevidencia.
    ''' </summary>
    Sub tgrPrevidencia_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        On Error GoTo LabErro

        If Not supValidaCampo(tgrPrevidencia) Then
            Exit Sub
        End If

        Select Case col
            Case 1
                ' An unchanged code is accepted; an empty one deletes any row but the last.
                If LocTabelaPrevidencia(Row).campo1 = Value Then Exit Sub
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1) Then
                        Cancel = False
                        excluilinha("Previdencia")
                        Exit Sub
                    End If
                Else
                    ' Refuses a code already in another row, compared by Val; an unknown code,
                    ' with no description from Procuraverba, is refused below.
                    For locContador = 1 To VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1)
                        If Val(LocTabelaPrevidencia(locContador).campo1) = Val(Value) And locContador <> Row Then
                            supSMsgBox("Verba já informada!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Next
                    LocTabelaPrevidencia(Row).campo2 = Procuraverba(Val(Value), " ")
                    If LocTabelaPrevidencia(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    tgrPrevidencia.Refresh(0)
                End If
                LocTabelaPrevidencia(Row).campo1 = Value
            ' An empty operation is accepted on upper rows without being stored; otherwise only
            ' "+" or "-" is allowed.
            Case 3
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                End If
                If Value <> "-" And Value <> "+" Then
                    supSMsgBox("Operação inválida!", 48)
                    Cancel = True
                    Exit Sub
                End If
                LocTabelaPrevidencia(Row).campo3 = Value
                tgrPrevidencia.Refresh(0)
            Case 4
                If Value = "" Then
                    If Row < VB6ArrayMethods.UBound6(LocTabelaPrevidencia, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                End If
                If UCase(Value) <> "M" And UCase(Value) <> "I" Then
                    supSMsgBox("Indicador Valor inválido!", 48)
                    Cancel = True
                    Exit Sub
                End If
                LocTabelaPrevidencia(Row).campo4 = UCase(Value)
                tgrPrevidencia.Refresh(0)

        End Select

        Exit Sub
LabErro:
        supTrataErro(Err, Nothing)
    End Sub

End Class
