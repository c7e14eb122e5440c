' Validates verba codes typed into column 1 of the trgVerbas1 grid and fetches each code's
' description from the database. A cell edit first rejects a code already held by another row of
' LocVerbas1, then asks ProcuraVerbaMovimentoFixoVariável for the description; an empty answer
' cancels the edit. The lookup writes its query into the shared modSULIB.glbSQL string, replacing
' any text left there. Its date range comes from LocDataInicio and LocDataFim or from mskDtDe and
' mskDtAte, depending on the type passed.
#Region "Imports"

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports VBLibrary

#End Region

Partial Public Class clrMovimentacaoPessoal
    Inherits SUControlador


    #Region "Declarações"

    #Region "Variáveis"

    Dim dadosSelecaoFuncionario As New Seleciona

    Dim LoccdMatricula As String = ""

    Dim locNomeTabela As String = ""

    Dim LocMascara As String = ""

    Dim locLinha As String = ""

    ''' <summary>
    ''' Bounds run 0 to 18, so the array holds 19 entries.
    ''' </summary>
    Dim LocdsTipo(18) As String

    Dim locNomeTabela2 As String = ""

    Dim LocMatAnterior As String = ""
    Dim locNomeTabela3 As String = ""

    Dim locNomeTabela4 As String = ""

    #End Region

    #Region "Propriedades"
    Public WithEvents chk13Slr As ISUCheckBox
    Public WithEvents chkAgenteNocivo As ISUCheckBox
    Public WithEvents chkCargo As ISUCheckBox
    Public WithEvents fraOpcoes As ISUFrame
    Public WithEvents chkEscala As ISUCheckBox
    Public WithEvents chkMvtoFuncao As ISUCheckBox
    Public WithEvents chkVinculo As ISUCheckBox
    Public WithEvents cmdCancelaProcesso As ISUCommandButton
    Public WithEvents sbbButtonBar As ISUButtonBar

#End Region

    #End Region

    ''' <summary>
    ''' Hands the owning form to SUControlador; nothing else is set up here.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub trgVerbas1_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Dim i As Short
        Dim locDsVerba As String = ""
        Try
            ' Leaves without storing anything when supValidaCampo rejects the grid's field.
            If Not modSULIB.supValidaCampo(trgVerbas1) Then
                Exit Sub
            End If
            ' Only column 1 changes LocVerbas1; edits in other columns just refresh the grid.
            Select Case Col
                Case 1
                    If Trim(Value) <> "" Then
                        ' CShort raises on non-numeric text, which lands in the Catch and goes to
                        ' supTrataErro. A zero code skips the lookup and clears the description.
                        If CShort(Value) <> 0 Then
                            ' Scans entries from 1 upward and skips the edited row, so re-entering
                            ' a row's own code is allowed. Example: typing 15 on row 3 is rejected
                            ' when row 1 already holds 15.
                            For i = 1 To VB6ArrayMethods.UBound6(LocVerbas1, 1)
                                If LocVerbas1(i).campo1 = VB6Methods.Format6(Value, "0", 0, 0) And Not (i = Row) Then
                                    modSULIB.supSMsgBox("Verba já informada.", 48)
                                    modRotinas.SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next
                            ' Type 2 looks the code up among variable movements dated within
                            ' mskDtDe to mskDtAte.
                            locDsVerba = ProcuraVerbaMovimentoFixoVariável(CShort(Value), 2)
                            If locDsVerba = "" Then
                                modSULIB.supSMsgBox("Verba não cadastrada.", 48)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                            LocVerbas1(Row).campo2 = locDsVerba
                        Else
                            LocVerbas1(Row).campo2 = ""
                        End If
                    End If
                    ' Stored even when blank, so clearing the cell keeps the old description in
                    ' campo2.
                    LocVerbas1(Row).campo1 = Value
            End Select
            ' Redraws so the new description appears.
            trgVerbas1.Refresh(0)
        Catch ex As Exception
            modRotinas.supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Function ProcuraVerbaMovimentoFixoVariável(ByVal PVerba As Short, ByVal PTipo As Short) As String
        Dim locDsVerba As String = ""
        Dim rsVerba As DAORecordset = Nothing
        Select Case PTipo
            ' Type 1 matches verbas with fixed-movement rows whose validity start falls between
            ' LocDataInicio and LocDataFim.
            Case 1
                modSULIB.glbSQL = "SELECT Verba.cdVerba,dsVerba FROM Verba,MovimentoFixo "
                modSULIB.glbSQL = modSULIB.glbSQL & " where Verba.cdVerba = MovimentoFixo.cdVerba"
                modSULIB.glbSQL = modSULIB.glbSQL & " and DtInicioValidade"
                ' Dates go in month/day/year order between # signs, the date literal form the
                ' query uses.
                modSULIB.glbSQL = modSULIB.glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
                modSULIB.glbSQL = modSULIB.glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
                modSULIB.glbSQL = modSULIB.glbSQL & " AND Verba.cdverba = " & CStr(Val(PVerba))
                ' Grouping collapses the many movement rows for one verba into a single row.
                modSULIB.glbSQL = modSULIB.glbSQL & " GROUP BY Verba.cdVerba,dsVerba"
                modSULIB.glbSQL = modSULIB.glbSQL & " ORDER BY Verba.cdVerba,dsVerba"
            Case 2
                modSULIB.glbSQL = "SELECT Verba.cdVerba,dsVerba FROM Verba,MovimentoVariavel "
                modSULIB.glbSQL = modSULIB.glbSQL & " where Verba.cdVerba = MovimentoVariavel.cdVerba"
                modSULIB.glbSQL = modSULIB.glbSQL & " and dtCompetencia between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#"
                modSULIB.glbSQL = modSULIB.glbSQL & " and #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#"
                ' Drops rows only when sqIntegracao is 8888 or 9999 and tpCalculo is 8 at the same
                ' time.
                modSULIB.glbSQL = modSULIB.glbSQL & " and not ((sqIntegracao = 8888 or sqIntegracao = 9999) and tpCalculo = 8)"
                modSULIB.glbSQL = modSULIB.glbSQL & " AND Verba.cdverba = " & CStr(Val(PVerba))
                modSULIB.glbSQL = modSULIB.glbSQL & " group by Verba.cdVerba,dsVerba"
                modSULIB.glbSQL = modSULIB.glbSQL & " ORDER BY Verba.cdVerba,dsVerba "
        End Select
        ' Reads the result only when this check on supCreateRecordset passes; otherwise the empty
        ' description is returned.
        If (Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, rsVerba)) = 0 Then
            If Not rsVerba.EOF Then
                ' Only the first row's description is used; with no rows it stays empty, which the
                ' caller treats as an unregistered verba.
                locDsVerba = CStr(rsVerba("DsVerba").Value)
            End If
            rsVerba.Close()
        End If
        Return locDsVerba
    End Function

End Class
