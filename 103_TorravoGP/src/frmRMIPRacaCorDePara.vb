' Maps a fixed set of six GP race/color codes (1, 2, 4, 6, 8, 9, each with a label) to codes from
' the RMIP_RacaCor table, shown in a three-column grid whose third column picks from a value list.
' Form_Load fills that list from RMIP_RacaCor, then Leitura builds the in-memory rows and reads
' each current mapping from RMIP_RacaCor_GP. The grid gets its cells from locRegRacaCor through
' Fetch, and cell edits are written back to it through CellValidate. Grava replaces the whole
' mapping table with the non-blank rows, and Exclui empties the table and reloads.
Option Strict Off
Option Explicit On

Imports SUControls
Imports System.Windows.Forms
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports GPCOMUM.modComum
Imports GPCOMUM.modGPLIB

Partial Friend Class frmRMIPRacaCorDePara
    Inherits frmBase

    ''' <summary>
    ''' One element per grid row, with slot 0 unused, so grid row N reads element N. campo1 holds
    ''' the GP code, campo2 the label and campo3 the chosen RMIP code, or blank when there is no
    ''' mapping.
    ''' </summary>
    Dim locRegRacaCor() As typQualquer

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo Err_sbbButtonBar
        ' Only a dialog result of 6 goes on to the delete.
        If supFMsgBox("Confirma a exclusão ?") = 6 Then

            Dim locResultado As Integer

            VB6Methods.Screen6.MousePointer = 11
            ' If authorization fails, the pointer is reset before leaving, since the error handler
            ' is not reached.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            supBeginTrans()

            ' Deletes every mapping at once, not just the selected row.
            glbSQL = "DELETE from RMIP_RacaCor_GP"

            locResultado = supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRsExecutaSQL, glbPlataforma)

            ' A failed delete rolls back and leaves the grid unchanged.
            If Not locResultado = 0 Then
                supRollback()
                Exit Sub
            End If

            supCommitTrans()

            'usado tambem na exclusao
            Leitura()
        End If

        VB6Methods.Screen6.MousePointer = 0

        Exit Sub
Err_sbbButtonBar:
        ' A result of 1 resumes at the statement after the failing one, and 2 clears the form. Any
        ' other result just ends the Sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume Next
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        'Grava os dados da tabela
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo Err_sbbButtonBar
        Dim locResultado As Integer

        'verifica a autorizacao para acessar a opcao corrente
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        supBeginTrans()

        ' The save rewrites the table: every old row is deleted, then the current array is
        ' inserted inside the same transaction.
        glbSQL = "DELETE from RMIP_RacaCor_GP"
        locResultado = supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRsExecutaSQL, glbPlataforma)

        If Not locResultado = 0 Then Exit Sub

        ' Starts at 1 because slot 0 is never filled. The upper bound is 6 after Leitura.
        For i As Short = 1 To UBound(locRegRacaCor)

            ' Rows left blank get no INSERT, so they end up unmapped rather than stored as empty.
            If Not Trim(locRegRacaCor(i).campo3) = "" Then
                glbSQL = "INSERT into RMIP_RacaCor_GP (cdRacaCorGP, cdRacaCor) "
                ' campo1 is quoted as text, while campo3 goes through Val and Str as a number. For
                ' example, campo1 "2" with campo3 "3" gives Values ("2", 3), where Str adds a
                ' leading space. A non-numeric campo3 becomes 0.
                glbSQL = glbSQL & "Values (" & Chr(34) & supDuplicaAspas(locRegRacaCor(i).Campo1) & Chr(34) & "," & Str(Val(locRegRacaCor(i).campo3)) & ")"
                locResultado = supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRsExecutaSQL, glbPlataforma)
                If Not locResultado = 0 Then Exit Sub
            End If
        Next

        supCommitTrans()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Err_sbbButtonBar:
        Select Case supVerificaErro(Err)
            Case 1
                Resume Next
            Case 2
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        'Limpa campos da tela associados a tabela que nao foram preenchidos 
        Try
            Limpa_form()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''Funcao utilizada para carregar as informacoes no Grid Vlist
    Private Sub subLoadVListGrid()
        Dim rs As DAORecordset
        Dim Qtd As Short = 0

        ' Uses its own recordset, so the shared glbSnapShot that funGetCdRacaCorRMIP reads is left
        ' alone.
        If supCreateRecordset("select * from RMIP_RacaCor", True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRsSomenteLeitura, glbPlataforma, rs) = 0 Then
            If rs.RecordCount > 0 Then
                ' Entry 1 is a blank item, so a row's mapping can be cleared. Database rows start
                ' at entry 2, with cdRacaCor as the stored value and "code - description" as the
                ' shown text. With no rows, the list stays empty.
                Qtd += 1
                trgRacaCorDePara.VListData(Qtd) = ""
                trgRacaCorDePara.VListText(Qtd) = ""
                rs.MoveFirst()
                Do While Not rs.EOF
                    Qtd += 1
                    trgRacaCorDePara.VListData(Qtd) = rs("cdRacaCor").Value
                    trgRacaCorDePara.VListText(Qtd) = rs("cdRacaCor").Value & " - " & rs("dsRacaCor").Value
                    rs.MoveNext()
                Loop
            End If
        End If
    End Sub

    Private Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = 11
            ajustaPropriedadesPadrao(Me)

            'parametrizando o grid
            trgRacaCorDePara.VListColumn = 3
            trgRacaCorDePara.VListStyle = 17
            ' The value list is filled before Leitura sets the grid's row count.
            subLoadVListGrid()

            Leitura()

            VB6Methods.Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub


    Private Function funGetCdRacaCorRMIP(cdRacaCor As String) As String
        ' Returns "" when the query fails or finds no row, and Leitura shows that as an unmapped
        ' row. The query overwrites the shared glbSQL.
        funGetCdRacaCorRMIP = ""
        glbSQL = "Select * from RMIP_RacaCor_GP Where cdRacaCorGP = " & Chr(34) & supDuplicaAspas(cdRacaCor) & Chr(34)
        If supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRsSomenteLeitura, glbPlataforma) = 0 Then
            ' The call passes no recordset argument, so the result is read from glbSnapShot, which
            ' is closed after use.
            If Not glbSnapShot.EOF Then
                funGetCdRacaCorRMIP = glbSnapShot("cdRacaCor").Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    Private Sub Leitura()
        ' Restarts from a single unused slot 0, and each block below grows the array by one. This
        ' runs one lookup query per row, six in total.
        ReDim locRegRacaCor(0)

        ReDim Preserve locRegRacaCor(UBound(locRegRacaCor) + 1)
        locRegRacaCor(UBound(locRegRacaCor)).campo1 = "1"
        locRegRacaCor(UBound(locRegRacaCor)).campo2 = "Indígena"
        locRegRacaCor(UBound(locRegRacaCor)).campo3 = funGetCdRacaCorRMIP(locRegRacaCor(UBound(locRegRacaCor)).campo1)

        ReDim Preserve locRegRacaCor(UBound(locRegRacaCor) + 1)
        locRegRacaCor(UBound(locRegRacaCor)).campo1 = "2"
        locRegRacaCor(UBound(locRegRacaCor)).campo2 = "Branca"
        locRegRacaCor(UBound(locRegRacaCor)).campo3 = funGetCdRacaCorRMIP(locRegRacaCor(UBound(locRegRacaCor)).campo1)

        ReDim Preserve locRegRacaCor(UBound(locRegRacaCor) + 1)
        locRegRacaCor(UBound(locRegRacaCor)).campo1 = "4"
        locRegRacaCor(UBound(locRegRacaCor)).campo2 = "Preta"
        locRegRacaCor(UBound(locRegRacaCor)).campo3 = funGetCdRacaCorRMIP(locRegRacaCor(UBound(locRegRacaCor)).campo1)

        ReDim Preserve locRegRacaCor(UBound(locRegRacaCor) + 1)
        locRegRacaCor(UBound(locRegRacaCor)).campo1 = "6"
        locRegRacaCor(UBound(locRegRacaCor)).campo2 = "Amarela"
        locRegRacaCor(UBound(locRegRacaCor)).campo3 = funGetCdRacaCorRMIP(locRegRacaCor(UBound(locRegRacaCor)).campo1)

        ReDim Preserve locRegRacaCor(UBound(locRegRacaCor) + 1)
        locRegRacaCor(UBound(locRegRacaCor)).campo1 = "8"
        locRegRacaCor(UBound(locRegRacaCor)).campo2 = "Parda"
        locRegRacaCor(UBound(locRegRacaCor)).campo3 = funGetCdRacaCorRMIP(locRegRacaCor(UBound(locRegRacaCor)).campo1)

        ReDim Preserve locRegRacaCor(UBound(locRegRacaCor) + 1)
        locRegRacaCor(UBound(locRegRacaCor)).campo1 = "9"
        locRegRacaCor(UBound(locRegRacaCor)).campo2 = "Não Informado"
        locRegRacaCor(UBound(locRegRacaCor)).campo3 = funGetCdRacaCorRMIP(locRegRacaCor(UBound(locRegRacaCor)).campo1)

        trgRacaCorDePara.Clear()
        ' Rows equals the last array index, 6, so grid rows 1–6 map directly to array elements.
        trgRacaCorDePara.Rows = UBound(locRegRacaCor)
        trgRacaCorDePara.Refresh(0)
        trgRacaCorDePara.RowIndex = 1

        ' The buttons are enabled by the permission checks, which undoes the disabling done in
        ' Limpa_form.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

    End Sub

    Private Sub Limpa_form()

        Try
            ' Leitura turns these back on according to permissions. The visible effect of Limpa is
            ' that unsaved edits are dropped and reloaded from the database.
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgRacaCorDePara_Click() Handles trgRacaCorDePara.Click
        'Forca a coluna ao foco para que nao ocorra problema de selecao de celula
        Try
            ' Moves focus to the mapping column, the only column backed by the value list.
            trgRacaCorDePara.Columnindex = 3
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgRacaCorDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgRacaCorDePara.Fetch

        Try
            Select Case col
                ' Row is used directly as the array index, which works because of the unused slot
                ' 0. Any column other than 1–3 leaves Value unchanged.
                Case 1 : Value = locRegRacaCor(Row).campo1
                Case 2 : Value = locRegRacaCor(Row).campo2
                Case 3 : Value = locRegRacaCor(Row).campo3
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgRacaCorDePara_Leave() Handles trgRacaCorDePara.Leave
        Try
            ' A result of 1 from supTGLostFocus sends the grid back through supVoltaCampo before
            ' validation.
            If supTGLostFocus(trgRacaCorDePara) = 1 Then
                supVoltaCampo(trgRacaCorDePara)
            End If
            supValidaCampo(trgRacaCorDePara)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgRacaCorDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRacaCorDePara.CellValidate
        Try
            ' Stores the edit in campo3 whatever column was edited, and Cancel is never set, so
            ' every edit is accepted. Nothing reaches the database until Grava runs.
            locRegRacaCor(Row).campo3 = Value
            trgRacaCorDePara.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
