' Lets the user link six fixed categories, coded "1" to "6" with descriptions such as "Visual" and
' "Reabilitado", to codes from RMIP_Necessidades_Especiais. The links are edited in a grid and
' stored in RMIP_Necessidades_Especiais_GP. Leitura rebuilds the locRegNecEsp array from the
' stored links, and the grid reads its cells from that array through Fetch. Cell edits are written
' straight back into the array. Grava replaces the whole table from the array inside one
' transaction, and Exclui empties the table and then calls Leitura again.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary

Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6Functions
Imports VBLibrary.VB6FileSystemFunctions
Imports VBLibrary.VB6Information
Imports VBLibrary.VB6Conversions
Imports VBLibrary.VBRUNConstants
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Friend Class frmRMIPNeceEspDePara
    ''' <summary>
    ''' Holds one entry per category, starting at index 1 because slot 0 is never used. campo1 is
    ''' the category code, campo2 its description, and campo3 the linked code as text, which stays
    ''' empty when the category has no link.
    ''' </summary>
    Private locRegNecEsp() As typQualquer
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo Trata_erro

        ' The authorization check runs only after the user confirms.
        If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbYes Then
            Screen6.MousePointer = vbHourglass
            If Not supVerificaAutorizacao((sbbButtonBar.Menu), sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = vbNormal
                Exit Sub
            End If

            supBeginTrans()

            ' This has no WHERE clause, so it deletes every link, not only the selected row.
            glbSQL = "DELETE from RMIP_Necessidades_Especiais_GP"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                GoTo Trata_erro_transacao
            End If

            supCommitTrans()

            ' Reloading after the commit clears every campo3, because no links are left to read.
            Leitura()

        End If

        Screen6.MousePointer = vbNormal

        Exit Sub

Trata_erro:
        ' When supVerificaErro returns 1, Resume runs the failing statement again. When it returns
        ' 2, the form is cleared.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
        Exit Sub

Trata_erro_transacao:
        supRollback()
        Screen6.MousePointer = vbNormal
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Screen6.MousePointer = vbHourglass

        On Error GoTo Trata_erro
        If Not supVerificaAutorizacao((sbbButtonBar.Menu), sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = vbNormal
            Exit Sub
        End If


        supBeginTrans()

        ' Saving rewrites the table: everything is deleted first, and each linked entry is
        ' inserted again, all within the same transaction.
        glbSQL = "DELETE from RMIP_Necessidades_Especiais_GP"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            GoTo Trata_erro_transacao
        End If

        Dim indice As Short

        ' Entries with a blank campo3 are skipped, so after the delete those categories are left
        ' with no link.
        For indice = 1 To UBound6(locRegNecEsp, 1)
            If Trim(locRegNecEsp(indice).campo3) <> "" Then
                ' One non-numeric code rolls back the whole save, including the delete, so the
                ' table stays as it was.
                If Not IsNumeric(Trim(locRegNecEsp(indice).campo3)) Then
                    GoTo Trata_erro_transacao
                End If
                glbSQL = "INSERT into RMIP_Necessidades_Especiais_GP (cdNecessidadesEspeciaisGp, cdNecessidadesEspeciais) "
                ' The code is inserted as a number written with InvariantCulture. For example,
                ' campo1 "3" and campo3 " 12 " produce Values ("3",12).
                glbSQL = glbSQL & "Values (""" & supDuplicaAspas(locRegNecEsp(indice).campo1) & """," & CDec(Trim(locRegNecEsp(indice).campo3)).ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    GoTo Trata_erro_transacao
                End If
            End If
        Next indice

        supCommitTrans()

        Screen6.MousePointer = vbNormal
        ' Grava stays disabled until a grid click enables it again.
        sbbButtonBar.ButtonEnabled("Grava") = False

        Exit Sub
Trata_erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = vbNormal
        End Select
        Exit Sub

Trata_erro_transacao:

        supRollback()

        Screen6.MousePointer = vbNormal

    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Call Limpa_form()
            Screen6.MousePointer = vbNormal
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the drop-down list of column 3 with "code - description" items. Index 1 is a blank
    ''' item so the user can choose no link. If the table is empty, no items are loaded.
    ''' </summary>
    Private Sub subLoadVListGrid()
        Dim RSVList As VBLibrary.DAORecordset
        Dim I As Short

        ' Mode 2 returns the rows in RSVList instead of running a command.
        If Not supCreateRecordset("select * from RMIP_Necessidades_Especiais", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RSVList) Then Exit Sub

        If RSVList.RecordCount > 0 Then
            I = 0

            I += 1
            trgNecEspCorDePara.VListData(I) = "" 'Somente porque o Vlist começa com 1 e não 0
            trgNecEspCorDePara.VListText(I) = ""

            RSVList.MoveFirst()
            Do While Not RSVList.EOF
                I += 1
                trgNecEspCorDePara.VListData(I) = RSVList("cdNecessidadesEspeciais").Value
                trgNecEspCorDePara.VListText(I) = CStr(RSVList("cdNecessidadesEspeciais").Value) & " - " & CStr(RSVList("dsNecessidadesEspeciais").Value)
                RSVList.MoveNext()
            Loop
        End If
    End Sub

    Private Sub Form_Load()

        Try
            Screen6.MousePointer = vbHourglass
            Call ajustaPropriedadesPadrao(Me)

            ' This attaches the value list built by subLoadVListGrid to column 3, the code column.
            trgNecEspCorDePara.VListColumn = 3
            trgNecEspCorDePara.VListStyle = 17

            ' The value list is loaded before Leitura fills and refreshes the grid.
            Call subLoadVListGrid()
            Call Leitura()

            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    ''' <summary>
    ''' Returns the linked code for a category code, read from the shared glbSnapShot. It returns ""
    ''' when the query fails or no row matches.
    ''' </summary>
    Private Function funGetCdNecEspRMIP(ByVal cdNecessidadesEspeciais As String) As String
        funGetCdNecEspRMIP = ""

        ' supDuplicaAspas doubles any embedded double quote so that the value stays inside the
        ' quoted literal.
        glbSQL = "Select * from RMIP_Necessidades_Especiais_GP Where cdNecessidadesEspeciaisGp = """ & supDuplicaAspas(cdNecessidadesEspeciais) & """"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            funGetCdNecEspRMIP = glbSnapShot("cdNecessidadesEspeciais").Value
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Rebuilds the six fixed entries, then resizes and redraws the grid. Each entry makes one
    ''' database lookup for its campo3.
    ''' </summary>
    Private Sub Leitura()

        ' Resetting to a single slot means the first ReDim Preserve creates index 1, so array
        ' indexes match the 1-based grid rows.
        ReDim locRegNecEsp(0)

        ReDim Preserve locRegNecEsp(UBound6(locRegNecEsp, 1) + 1)
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo1 = "1"
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo2 = "Visual" 'Descrição
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo3 = funGetCdNecEspRMIP(locRegNecEsp(UBound6(locRegNecEsp, 1)).campo1)

        ReDim Preserve locRegNecEsp(UBound6(locRegNecEsp, 1) + 1)
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo1 = "2"
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo2 = "Auditivo" 'Descrição
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo3 = funGetCdNecEspRMIP(locRegNecEsp(UBound6(locRegNecEsp, 1)).campo1)

        ReDim Preserve locRegNecEsp(UBound6(locRegNecEsp, 1) + 1)
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo1 = "3"
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo2 = "Físico" 'Descrição
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo3 = funGetCdNecEspRMIP(locRegNecEsp(UBound6(locRegNecEsp, 1)).campo1)

        ReDim Preserve locRegNecEsp(UBound6(locRegNecEsp, 1) + 1)
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo1 = "4"
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo2 = "Mental" 'Descrição
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo3 = funGetCdNecEspRMIP(locRegNecEsp(UBound6(locRegNecEsp, 1)).campo1)

        ReDim Preserve locRegNecEsp(UBound6(locRegNecEsp, 1) + 1)
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo1 = "5"
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo2 = "Outros" 'Descrição
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo3 = funGetCdNecEspRMIP(locRegNecEsp(UBound6(locRegNecEsp, 1)).campo1)

        ReDim Preserve locRegNecEsp(UBound6(locRegNecEsp, 1) + 1)
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo1 = "6"
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo2 = "Reabilitado" 'Descrição
        locRegNecEsp(UBound6(locRegNecEsp, 1)).campo3 = funGetCdNecEspRMIP(locRegNecEsp(UBound6(locRegNecEsp, 1)).campo1)


        'Carrega o grid
        trgNecEspCorDePara.Clear()
        ' UBound6 is 6 here, which gives exactly one grid row per category.
        trgNecEspCorDePara.Rows = UBound6(locRegNecEsp, 1)
        trgNecEspCorDePara.Refresh(0)
        trgNecEspCorDePara.RowIndex = 1

        ' These permission checks set the final state of both buttons, whatever a caller set
        ' before.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

    End Sub

    ''' <summary>
    ''' Disables both buttons first. Leitura then sets them again from supPermiteExclusao and
    ''' supPermiteGravacao, and reloads the saved links, which discards any unsaved edits.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

            Call Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Any click on the grid moves to the code column and treats the data as changed by enabling
    ''' Grava.
    ''' </summary>
    Private Sub trgNecEspCorDePara_Click() Handles trgNecEspCorDePara.Click
        Try
            trgNecEspCorDePara.ColumnIndex = 3 'Codigo
            sbbButtonBar.ButtonEnabled("Grava") = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' Row is used directly as the array index, which relies on grid rows and array slots both
    ''' starting at 1. Columns other than 1 to 3 leave Value unchanged.
    ''' </summary>
    Private Sub trgNecEspCorDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgNecEspCorDePara.Fetch
        Try
            Select Case col
                Case 1
                    Value = locRegNecEsp(Row).campo1
                Case 2
                    Value = locRegNecEsp(Row).campo2
                Case 3
                    Value = locRegNecEsp(Row).campo3
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' supVoltaCampo runs only when supTGLostFocus returns 1, and supValidaCampo runs on every
    ''' leave.
    ''' </summary>
    Private Sub trgNecEspCorDePara_Leave() Handles trgNecEspCorDePara.Leave
        Try
            If supTGLostFocus(trgNecEspCorDePara) = 1 Then
                supVoltaCampo(trgNecEspCorDePara)
            End If
            supValidaCampo(trgNecEspCorDePara)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgNecEspCorDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgNecEspCorDePara.CellValidate
        Try
            ' The value is stored without any check. Numeric validation is left to Grava.
            locRegNecEsp(Row).campo3 = Value
            trgNecEspCorDePara.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
