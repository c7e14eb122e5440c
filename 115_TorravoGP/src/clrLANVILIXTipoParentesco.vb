' Keeps a table that links each dependency grade to an optional relationship-type code. Leitura
' reads the grades from the main database and looks up each grade's saved code in
' LANVILIX_GRAU_DEPENDENCIA in the company database. It puts them into locArray, which the
' trgVinculo grid shows through Fetch and edits through CellValidate. Grava and Exclui first
' delete every mapping row inside one transaction; Grava then writes locArray back. Both reload
' the grid afterwards.
Option Strict On
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary
Imports VBLibrary

Public Class clrLANVILIXTipoParentesco
    Inherits SUControlador

    Friend Structure ParentescoTC
		Public Codigo As Short
        Public Descricao As String
	End Structure
	
    ''' <summary>
    ''' One entry per grade: campo1 holds the grade code, campo2 the description and campo3 the
    ''' chosen code as text. Slot 0 is never filled, so data starts at index 1.
    ''' </summary>
    Dim locArray() As typQualquer
	
	
    Public WithEvents sbbButtonBar As ISUButtonBar
    Sub sbbButtonBar_Exclui()
        Try

            ' The user is asked to confirm before the menu authorization is checked; either
            ' refusal leaves the table untouched.
            If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbNo Then
                Exit Sub
            End If

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If

            Dim strSQL As String

            ' With no WHERE clause, this removes every mapping, not only the selected row.
            strSQL = "DELETE FROM LANVILIX_GRAU_DEPENDENCIA"

            supBeginTrans()
            Try
                With Me
                    ' If the delete reports failure, it is rolled back and the grid is not
                    ' reloaded.
                    If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpATUALIZACAO, glbPlataforma) <> True Then
                        supRollback()
                        Exit Sub
                    End If
                    supCommitTrans()
                End With
            Catch
                supRollback()
                ' The error is rethrown so the outer handler reports it after the rollback.
                Throw
            End Try
            Leitura()
            Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub sbbButtonBar_Grava()
        Try
            Dim strSQL As String
            Dim Linha As Short

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If

            ' Saving replaces the whole table: all rows are cleared and then each grade is
            ' inserted again, inside one transaction so that a failed insert restores the old
            ' contents.
            strSQL = "DELETE FROM LANVILIX_GRAU_DEPENDENCIA"

            supBeginTrans()
            Try
                With Me
                    If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpATUALIZACAO, glbPlataforma) <> True Then
                        supRollback()
                        Exit Sub
                    End If


                    ' Slot 0 has an empty campo1, so the Trim tests skip it. Grades with no code
                    ' are still inserted with a NULL code.
                    For Linha = 0 To CShort(VB6ArrayMethods.UBound6(locArray, 1))
                        If Trim(locArray(Linha).campo1) <> "" And Trim(locArray(Linha).campo3) <> "" Then
                            strSQL = "INSERT into LANVILIX_GRAU_DEPENDENCIA (CD_GRAU_DEPENDENCIA ,CD_TIPO_PARENTESCO_TC) "
                            ' Val turns the combo's text into a number. For example, "3" is stored
                            ' as 3, and the blank choice "-1" is stored as -1, which
                            ' BuscaValorDepTC later reads back as no value.
                            strSQL = strSQL & "Values (" & locArray(Linha).campo1 & "," & Val(locArray(Linha).campo3) & ")"
                            If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpATUALIZACAO, glbPlataforma) <> True Then
                                supRollback()
                                Exit Sub
                            End If
                        ElseIf Trim(locArray(Linha).campo1) <> "" And Trim(locArray(Linha).campo3) = "" Then
                            strSQL = "INSERT into LANVILIX_GRAU_DEPENDENCIA (CD_GRAU_DEPENDENCIA) "
                            strSQL = strSQL & "Values (" & locArray(Linha).campo1 & ")"
                            If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpATUALIZACAO, glbPlataforma) <> True Then
                                supRollback()
                                Exit Sub
                            End If
                        End If
                    Next


                    supCommitTrans()
                End With
            Catch
                supRollback()
                Throw
            End Try
            Leitura()
            Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub sbbButtonBar_Limpa()
        Try
            Leitura()
            Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Sub Form_Load()
        Try
            ' The grid's value-list column and style are set here because, per the note below,
            ' setting them as properties did not take effect. The list must be configured before
            ' Leitura fills the grid.
            Call ajustaPropriedadesPadrao(DirectCast(Me.Form, VB6Form))

            'Atribuindo Property Que Não Funcionaram Via Código.
            trgVinculo.VListColumn = 3
            trgVinculo.VListStyle = 17
            Call Leitura()
            ' The cursor goes to the first grade that has no code yet.
            Call subPosicionaCursor()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub subPosicionaCursor()
        Dim intAux As Short

        For intAux = 0 To CShort(VB6ArrayMethods.UBound6(locArray, 1))
            ' Only grades that have a code but no chosen value qualify. If every grade is mapped,
            ' the cursor is left where it is.
            If locArray(intAux).campo1 <> "" And locArray(intAux).campo3 = "" Then
                trgVinculo.RowIndex = intAux
                ' Column 3 is the editable code column.
                trgVinculo.ColumnIndex = 3
                Exit For
            End If
        Next intAux
    End Sub

    ''' <summary>
    ''' Builds the ten value-list entries shown in column 3. Each entry's data is the code and its
    ''' text is the code plus a name. The first entry stores "-1" with blank text, which is used to
    ''' clear a choice.
    ''' </summary>
    Private Sub CarregaComboBox()
        Dim iCont As Short

        For iCont = 1 To 10
            Select Case iCont
                Case 1 'Limpa
                    trgVinculo.VListData(iCont) = "-1"
                    trgVinculo.VListText(iCont) = ""
                Case 2 'Pais
                    ' Zero is written out as the literal "0" because the "###" format would show
                    ' zero as blank.
                    trgVinculo.VListData(iCont) = "0"
                    trgVinculo.VListText(iCont) = "0-Pais"
                Case 3 'Avós
                    trgVinculo.VListData(iCont) = VB6Methods.Format6(1, "###", 0, 0)
                    trgVinculo.VListText(iCont) = VB6Methods.Format6(1, "###", 0, 0) & "-Avós"
                Case 4 'Esposo ou Companheiro
                    trgVinculo.VListData(iCont) = VB6Methods.Format6(2, "###", 0, 0)
                    trgVinculo.VListText(iCont) = VB6Methods.Format6(2, "###", 0, 0) & "-Esposo/Companheiro"
                Case 5 'Filho
                    trgVinculo.VListData(iCont) = VB6Methods.Format6(3, "###", 0, 0)
                    trgVinculo.VListText(iCont) = VB6Methods.Format6(3, "###", 0, 0) & "-Filho"
                Case 6 'Neto
                    trgVinculo.VListData(iCont) = VB6Methods.Format6(4, "###", 0, 0)
                    trgVinculo.VListText(iCont) = VB6Methods.Format6(4, "###", 0, 0) & "-Neto"
                Case 7 'Irmão
                    trgVinculo.VListData(iCont) = VB6Methods.Format6(5, "###", 0, 0)
                    trgVinculo.VListText(iCont) = VB6Methods.Format6(5, "###", 0, 0) & "-Irmão"
                Case 8 'Tio
                    trgVinculo.VListData(iCont) = VB6Methods.Format6(6, "###", 0, 0)
                    trgVinculo.VListText(iCont) = VB6Methods.Format6(6, "###", 0, 0) & "-Tio"
                Case 9 'Primo
                    trgVinculo.VListData(iCont) = VB6Methods.Format6(7, "###", 0, 0)
                    trgVinculo.VListText(iCont) = VB6Methods.Format6(7, "###", 0, 0) & "-Primo"
                Case 10:
                    trgVinculo.VListData(iCont) = VB6Methods.Format6(8, "###", 0, 0)
                    trgVinculo.VListText(iCont) = VB6Methods.Format6(8, "###", 0, 0) & "-Sobrinho"
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Returns the saved code for one grade. It returns -1 if the query fails, if no row exists, or
    ''' if the code is NULL, since the IS NOT NULL filter excludes such rows.
    ''' </summary>
    Private Function BuscaValorDepTC(ByVal CdGrauDependencia As Short) As Short


        Dim rsDepedente As VBLibrary.DAORecordset = Nothing

        Dim SQL As String = String.Format("SELECT CD_TIPO_PARENTESCO_TC
            FROM LANVILIX_GRAU_DEPENDENCIA
            WHERE CD_GRAU_DEPENDENCIA = {0}
            	AND CD_TIPO_PARENTESCO_TC IS NOT NULL", CdGrauDependencia)

        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, _
        glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsDepedente) <> True Then
            Return -1
        End If

        With rsDepedente
            Try
                If Not .EOF Then
                    Return CShort(rsDepedente("CD_TIPO_PARENTESCO_TC").Value)
                End If
            Finally
                ' The recordset is closed in both the found and not-found cases.
                .Close()
            End Try

        End With

        Return -1
    End Function

    Private Sub Leitura()
        Dim rsGrau As VBLibrary.DAORecordset = Nothing

        trgVinculo.Clear()

        Call CarregaComboBox()

        ' Resetting to one element discards the old rows. Each grade is then appended after slot
        ' 0.
        ReDim locArray(0)
        If supCreateRecordset("SELECT CdGrauDependencia, DsGrauDependencia FROM GRAUDEPENDENCIA ORDER BY CdGrauDependencia", 0, _
                      glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsGrau) = True Then
            Try
                While Not rsGrau.EOF
                    ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)
                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = CStr(rsGrau("CdGrauDependencia").Value)
                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = CStr(rsGrau("DsGrauDependencia").Value)

                    Dim vlrDepTC As Short = BuscaValorDepTC(CShort(rsGrau("CdGrauDependencia").Value))
                    ' For a negative result, the cell is left empty. For zero, the text is "0",
                    ' because the "###" format would blank it. Otherwise the number is formatted,
                    ' so 5 becomes "5".
                    If vlrDepTC < 0 Then
                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                    ElseIf vlrDepTC = 0 Then
                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "0"
                    Else
                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = VB6Methods.Format6(vlrDepTC, "###", 0, 0)
                    End If


                    rsGrau.MoveNext()
                End While
            Catch E As Exception
                rsGrau.Close()
            End Try


            ' The upper bound equals the number of grades loaded, because slot 0 holds no data.
            trgVinculo.Rows = VB6ArrayMethods.UBound6(locArray, 1)
            trgVinculo.Refresh(0)
        End If

    End Sub
    Public WithEvents trgVinculo As ISUGrid
    Sub trgVinculo_Click()
        Try
            ' Any click moves the focus to the code column, the only column that CellValidate
            ' writes back.
            trgVinculo.ColumnIndex = 3
            Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch
        Try
            ' Values come straight from locArray, so the grid shows whatever Leitura or
            ' CellValidate last stored.
            Select Case col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
            End Select
            Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub trgVinculo_Leave()
        Try
            Call supValidaCampo(trgVinculo)
            Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Try
            Select Case col
                Case 3
                    ' Only edits to the code column are kept, and only in memory, until Grava
                    ' writes them to the database.
                    locArray(Row).campo3 = Value

            End Select
            Exit Sub
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
