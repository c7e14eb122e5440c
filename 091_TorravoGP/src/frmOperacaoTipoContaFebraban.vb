' Lists every current-account type from TipoContaCorrente and lets the user edit, for the bank in
' cdBanco, the operation code kept in CONFIG_CC_FEBRABAN for each type. Form_Load clears the form
' and then calls Leitura, which fills locIntervalos and sizes the grid. The grid reads its cells
' through Fetch and writes edits back into the same array through CellValidate, which also enables
' Grava. Grava walks the array inside one transaction, updating rows that already have a stored ID
' and inserting the rest. Every query filters on or writes cdBanco, so it must hold the bank
' before Form_Load runs Leitura.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Public Class frmOperacaoTipoContaFebraban
    Inherits frmBase

    ''' <summary>
    ''' One element per account type: campo1 is the type code, campo2 the grid label, campo3 the
    ''' operation code, campo4 the CONFIG_CC_FEBRABAN ID and campo5 the bank. Index 0 is never
    ''' filled, so array index N is grid row N.
    ''' </summary>
    Private locIntervalos() As typQualquer

    Dim locBanco As Double
    Dim locIndex As Short
    Dim locContador As Short
    ''' <summary>
    ''' Set to 0 when the form is cleared and to -1 when Delete is pressed in the grid.
    ''' </summary>
    Dim locControleAbandona As Short
    Dim locnmBanco As String

    ''' <summary>
    ''' Backing field for cdBanco. It is concatenated straight into every SQL statement on this
    ''' form.
    ''' </summary>
    Dim _cdBanco As Short
    Public Property cdBanco() As Short
        Get
            Return _cdBanco
        End Get
        Set(ByVal value As Short)
            _cdBanco = value
        End Set
    End Property

    ''' <summary>
    ''' Shrinks the array back to the empty slot 0 and clears the grid. Grava stays disabled until a
    ''' cell is edited.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            'ESTA VARIAVEL È UTILIZADA PARA DEFINIR SE O GRID É 'ABANDONAVEL'
            locControleAbandona = 0
            'Redimensiona o array de intervalos
            ReDim locIntervalos(0)
            trgIntervalo.Clear()
            sbbButtonBar.ButtonEnabled("Grava") = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the array from scratch, one element per account type in code order. For each type
    ''' it then looks up that bank's existing configuration row.
    ''' </summary>
    Private Sub Leitura()
        Dim locSQL As String
        Dim locRegistro2 As SULibrary.clsContainer
        Dim locRegistro As SULibrary.clsContainer

        locSQL = "SELECT  * FROM TipoContaCorrente"

        locRegistro2 = New SULibrary.clsContainer
        locRegistro = New SULibrary.clsContainer

        ' Resets the array here as well, so calling Leitura again from Limpa or Exclui replaces
        ' the rows instead of appending to them.
        ReDim locIntervalos(0)
        trgIntervalo.Clear()

        locSQL = locSQL & " order by CdTipoContaCorrente "
        locRegistro.LoadFromSQL(locSQL, SULibrary.glbDatabase, 0, False)
        locRegistro.MoveFirst()

        Do While Not locRegistro.EOF


            ' Grows the array by one for each record, so the first type lands at index 1.
            ReDim Preserve locIntervalos(UBound6(locIntervalos, 1) + 1)
            locIntervalos(UBound6(locIntervalos, 1)).campo1 = locRegistro.Fields("CdTipoContaCorrente").AsInteger
            ' Builds the label for column 1. For example, type 3 described as "Corrente" becomes
            ' "0003-Corrente".
            locIntervalos(UBound6(locIntervalos, 1)).campo2 = Format6(locRegistro.Fields("CdTipoContaCorrente").AsInteger, "0000", 0, 0) & "-" & locRegistro.Fields("dsTipoContaCorrente").AsString

            locSQL = "SELECT ID,CD_OPERACAO,CD_BANCO FROM CONFIG_CC_FEBRABAN "
            locSQL = locSQL & " WHERE CD_TIPO_CONTA_CORRENTE = " & locRegistro.Fields("CdTipoContaCorrente").AsInteger
            locSQL = locSQL & "  AND CD_BANCO = " & cdBanco

            ' Reads from the company ODBC database, while the type list above comes from
            ' SULibrary.glbDatabase.
            locRegistro2.LoadFromSQL(locSQL, modComum.glbDatabaseEmpresaODBC, 0, False)

            ' With no config row, campo3 and campo4 stay unset. Grava treats an empty campo4 as
            ' "no ID" and inserts a new row for that type.
            If locRegistro2.Count <> 0 Then
                locIntervalos(UBound6(locIntervalos, 1)).campo3 = locRegistro2.Fields("CD_OPERACAO").AsString
                locIntervalos(UBound6(locIntervalos, 1)).campo4 = locRegistro2.Fields("ID").AsInteger
                locIntervalos(UBound6(locIntervalos, 1)).campo5 = CInt(cdBanco)

            End If


            locRegistro.MoveNext()

        Loop

        ' Row count equals the highest index. With 5 types, rows 1 to 5 map to elements 1 to 5.
        trgIntervalo.Rows = UBound6(locIntervalos, 1)
        trgIntervalo.RowIndex = 1
        trgIntervalo.ColumnIndex = 2
        trgIntervalo.Refresh(0)
        DoEvents6()

    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = System.Windows.Forms.Keys.Escape Then Unload6(Me)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me)
            sbbButtonBar.ButtonEnabled("Grava") = False

            Call Limpa_form()
            Call Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes answer, deletes every configuration row for this bank in a transaction and then
    ''' reloads, so all operation codes show empty.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim locResposta As Short

        locResposta = supFMsgBox("M0002 - Confirma a exclusão?", vbQuestion + vbYesNo, 0)

        If locResposta <> vbYes Then Exit Sub

        ' From here on, a runtime error jumps to Cancela_Tudo2, which resets the cursor and rolls
        ' back.
        On Error GoTo Cancela_Tudo2

        supBeginTrans()

        glbSQL = "DELETE CONFIG_CC_FEBRABAN WHERE CD_BANCO =  " & cdBanco

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            GoTo Cancela_Tudo2
        End If

        Call supCommitTrans()

        Call Limpa_form()
        Call Leitura()

        Exit Sub

Cancela_Tudo2:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supRollback()

    End Sub

    ''' <summary>
    ''' Adds a configuration row for one account type of the current bank. Single quotes in the code
    ''' are doubled, so A'1 is stored through 'A''1', and an empty code is written as NULL.
    ''' </summary>
    Private Sub Insert(parCdTipoCC As Integer, parCdOperacao As String)
        Dim locSQL As String
        Dim busCodOperacao As String

        locSQL = " INSERT INTO CONFIG_CC_FEBRABAN "
        busCodOperacao = ""

        locSQL = locSQL & "           (CD_BANCO"
        locSQL = locSQL & "           ,CD_TIPO_CONTA_CORRENTE"
        locSQL = locSQL & "           ,CD_OPERACAO)"
        locSQL = locSQL & "     VALUES"

        locSQL = locSQL & "           ( " & cdBanco
        locSQL = locSQL & "           , " & parCdTipoCC

        If parCdOperacao <> "" Then
            busCodOperacao = "'" & Replace(parCdOperacao, "'", "''") & "'"

            locSQL = locSQL & "           , " & busCodOperacao
        Else
            locSQL = locSQL & "           , " & "NULL"

        End If

        locSQL = locSQL & "           )"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

        End If

    End Sub

    ''' <summary>
    ''' Rewrites the row identified by parID with the current bank, the type and the operation code.
    ''' An empty code becomes NULL, as in Insert.
    ''' </summary>
    Private Sub Update(parCdTipoCC As Integer, parCdOperacao As String, parID As Integer)
        Dim locSQL As String
        Dim busCodOperacao As String

        locSQL = "         UPDATE CONFIG_CC_FEBRABAN "
        busCodOperacao = ""
        locSQL = locSQL & "   SET CD_BANCO = " & cdBanco
        locSQL = locSQL & "      ,CD_TIPO_CONTA_CORRENTE =  " & parCdTipoCC

        If parCdOperacao <> "" Then
            busCodOperacao = "'" & Replace(parCdOperacao, "'", "''") & "'"
            locSQL = locSQL & "      ,CD_OPERACAO =  " & busCodOperacao
        Else
            locSQL = locSQL & "      ,CD_OPERACAO =  NULL"
        End If

        locSQL = locSQL & "  WHERE Id =  " & parID

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

        End If

    End Sub

    ''' <summary>
    ''' Saves every array row from index 1 inside one transaction. On success it disables Grava and
    ''' closes the form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim busCdTipoCC As Short
        Dim busCodOperacao As String
        Dim busID As Short

        busCodOperacao = ""

        Try

            supBeginTrans()

            For locContador = 1 To CShort(UBound6(locIntervalos, 1))


                busCdTipoCC = CShort(locIntervalos(locContador).campo1)
                busCodOperacao = locIntervalos(locContador).campo3
                busID = 0

                ' An empty campo4 means Leitura found no configuration row, so busID stays 0 and
                ' the row is inserted.
                If locIntervalos(locContador).campo4 <> "" Then


                    ' CShort throws for IDs above 32767. That exception reaches the Catch below
                    ' and rolls back the whole batch.
                    busID = CShort(locIntervalos(locContador).campo4)

                End If

                If busID <> 0 Then

                    Update(busCdTipoCC, busCodOperacao, busID)


                Else


                    Insert(busCdTipoCC, busCodOperacao)


                End If

            Next

            Call supCommitTrans()

            sbbButtonBar.ButtonEnabled("Grava") = False

            supFechaForm()

        Catch ex As Exception

            ' Any failure undoes every update and insert made in this pass. No message is shown.
            supRollback()

        End Try

    End Sub

    ''' <summary>
    ''' Discards unsaved edits by reloading everything from the database.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            sbbButtonBar.ButtonEnabled("Grava") = False
            Call Leitura()
            trgIntervalo.Rows = UBound6(locIntervalos, 1)
            trgIntervalo.RowIndex = 1
            trgIntervalo.ColumnIndex = 2
            trgIntervalo.Refresh(0)
            DoEvents6()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the cursor on column 2, the only column CellValidate writes back.
    ''' </summary>
    Private Sub trgIntervalo_Click() Handles trgIntervalo.Click
        Try

            trgIntervalo.ColumnIndex = 2

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid asks for cell text by row and column. Row indexes the array directly, column 1
    ''' shows the label and column 2 the operation code.
    ''' </summary>
    Private Sub trgIntervalo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgIntervalo.Fetch
        Try

            Select Case col
                Case 1 : Value = locIntervalos(Row).campo2
                Case 2 : Value = locIntervalos(Row).campo3

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgIntervalo_Enter() Handles trgIntervalo.Enter
        Try

            ' Entering the grid while positioned on the last row moves the cursor back to the
            ' first row.
            If trgIntervalo.RowIndex = UBound6(locIntervalos, 1) Then trgIntervalo.RowIndex = 1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgIntervalo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgIntervalo.KeyDown
        Try

            If KeyCode = System.Windows.Forms.Keys.Escape Then supVoltaCampo(sbbButtonBar)
            If KeyCode = System.Windows.Forms.Keys.Delete Then locControleAbandona = -1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only column 2 edits are stored, into campo3 of that row. When supValidaCampo rejects the
    ''' grid, the method exits before storing or enabling Grava.
    ''' </summary>
    Private Sub trgIntervalo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgIntervalo.CellValidate


        Try
            If Not supValidaCampo(trgIntervalo) Then Exit Sub

            Select Case col

                Case 2


                    locIntervalos(Row).campo3 = Value


            End Select

            sbbButtonBar.ButtonEnabled("Grava") = True
            trgIntervalo.Refresh(0)


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
