' Works out an employee's contractual salary for the annual RAIS update from the payroll records
' in snpFicha, plus a helper that turns free text into a number. ApuraSalarioContratualRais relies
' on class state set elsewhere: snpFunc must sit on the current employee, snpFicha must hold that
' employee's records, and LocDtInicio, LocDtFim and locAnoBase must give the period. It writes its
' result to locVlSalario and adds it to the running locVlTotal. snpWk and glbSQL are shared work
' fields, reused and overwritten by each lookup.
#Region "Options"
Option Strict Off
Option Explicit On
#End Region

#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports SULibrary.modSULIB
Imports SULibrary.modInterface
Imports System.Windows.Forms
Imports System.Math
Imports System.Xml.XPath
Imports VBLibrary.DAOEnums

#End Region

Partial Public Class clrAtualizacaoRotinas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Keeps only digits and commas, then converts them, returning 0 when the result fails
    ''' IsNumeric6.
    ''' </summary>
    Private Function ConverteNumerico(ByVal pString As String) As Double
        Dim cList As String = "1234567890,"
        Dim y As String = ""
        ConverteNumerico = 0
        Dim x As Short
        For x = 1 To Len6(pString)
            ' InStr gives the character's position in cList, or 0 when it is absent, and Option
            ' Strict Off treats that as the condition. So "-12.5" becomes "125", because the minus
            ' sign and the dot are dropped.
            If InStr(cList, Mid(pString, x, 1)) Then y = y & Mid(pString, x, 1)
        Next x
        ' Assigning the text to the Double return converts it implicitly, so the comma is read
        ' under the current culture's number format.
        If IsNumeric6(y) Then ConverteNumerico = y
    End Function
    Private Sub ApuraSalarioContratualRais()


        ' Reset first so that later steps can use zero to mean that no value was found.
        locVlSalario = 0
        'Rotina somente para atualização da RAIS
        'busca valor da Rais na ficha
        glbSQL = "  (cdTopico = 1) "
        glbSQL += "  and (tpCalculo = 9)"
        glbSQL += "  and (dtCompetencia between #" & Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "
        ' The newest competence comes first, so the record read below is the latest one in the
        ' period.
        glbSQL += " order by  dtCompetencia DESC "
        With snpFicha
            .Filter = glbSQL
            ' In DAO, Filter applies only to recordsets opened afterwards, so the filter must be
            ' set before OpenRecordset is called.
            snpWk = .OpenRecordset(Nothing, RecordsetTypeEnum.dbOpenSnapshot)
            If Not snpWk.EOF Then
                ' Moving to the last row fills the snapshot, and MoveFirst then goes back to the
                ' latest record.
                snpWk.MoveLast(0)
                snpWk.MoveFirst()
            End If
        End With
        ' If there is no type 9 record and the employee was terminated in the base year or the
        ' year before, the lookup falls back to type 1 records.
        If snpWk.EOF Then
            If Not IsNull(snpFunc!dtRescisao.Value) Then
                If Year(snpFunc!dtRescisao.Value) = locAnoBase Or Year(snpFunc!dtRescisao.Value) = locAnoBase - 1 Then
                    snpWk.Close()
                    'se não tiver na de rescisão, busca na norma 
                    glbSQL = "  (cdTopico = 1) "
                    glbSQL += "  and (tpCalculo = 1)"
                    glbSQL += "  and (dtCompetencia between #" & Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "
                    With snpFicha
                        .Filter = glbSQL
                        snpWk = .OpenRecordset(Nothing, RecordsetTypeEnum.dbOpenSnapshot)
                        If Not snpWk.EOF Then
                            snpWk.MoveLast(0)
                            snpWk.MoveFirst()
                        End If
                    End With
                End If
            End If
        End If
        If Not snpWk.EOF Then
            ' Monthly payment type "M" takes vlIntegral, and every other type takes vlMensal.
            If snpFunc!tpPagamento.Value = "M" Then
                locVlSalario = snpWk!vlIntegral.Value
                locVlTotal += snpWk!vlIntegral.Value
            Else
                locVlSalario = snpWk!vlMensal.Value
                locVlTotal += snpWk!vlMensal.Value
            End If
        End If
        snpWk.Close()

        ' A zero here covers both "no record found" and "record found with a zero value", and in
        ' either case the type 1 lookup is tried again for terminated employees.
        If locVlSalario = 0 Then
            'para janeiro tem que ver se foi rescindido dezembro, se sim, pode buscar com dezembro
            If Not IsNull(snpFunc!dtRescisao.Value) Then
                If Year(snpFunc!dtRescisao.Value) = locAnoBase Or Year(snpFunc!dtRescisao.Value) = locAnoBase - 1 Then
                    glbSQL = "  (cdTopico = 1) "
                    glbSQL += "  and (tpCalculo = 1)"
                    glbSQL += "  and (dtCompetencia between #" & Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "
                    With snpFicha
                        .Filter = glbSQL
                        snpWk = .OpenRecordset(Nothing, RecordsetTypeEnum.dbOpenSnapshot)
                        If Not snpWk.EOF Then
                            snpWk.MoveLast(0)
                            snpWk.MoveFirst()
                        End If
                    End With
                    If Not snpWk.EOF Then
                        If snpFunc!tpPagamento.Value = "M" Then
                            locVlSalario = snpWk!vlIntegral.Value
                            locVlTotal += snpWk!vlIntegral.Value
                        Else
                            locVlSalario = snpWk!vlMensal.Value
                            locVlTotal += snpWk!vlMensal.Value
                        End If
                    End If
                    snpWk.Close()
                End If

            End If
        End If
        ' When the termination date differs from the calculated termination date and the
        ' calculated year is no later than the base year, the type 1 value replaces locVlSalario
        ' even if a value was already found.
        If Not IsNull(snpFunc!dtRescisao.Value) Then
            If Not IsNull(snpFunc!dtCalcRescisao.Value) Then
                If CDate6(snpFunc!dtRescisao.Value) <> CDate6(snpFunc!dtCalcRescisao.Value) Then
                    If Year(snpFunc!dtCalcRescisao.Value) <= locAnoBase Then
                        glbSQL = "  (cdTopico = 1) "
                        glbSQL += "  and (tpCalculo = 1)"
                        glbSQL += "  and (dtCompetencia between #" & Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "
                        With snpFicha
                            .Filter = glbSQL
                            snpWk = .OpenRecordset(Nothing, RecordsetTypeEnum.dbOpenSnapshot)
                            If Not snpWk.EOF Then
                                snpWk.MoveLast(0)
                                snpWk.MoveFirst()
                            End If
                        End With
                        If Not snpWk.EOF Then
                            If snpFunc!tpPagamento.Value = "M" Then
                                locVlSalario = snpWk!vlIntegral.Value
                                locVlTotal += snpWk!vlIntegral.Value
                            Else
                                locVlSalario = snpWk!vlMensal.Value
                                locVlTotal += snpWk!vlMensal.Value
                            End If
                        End If
                        snpWk.Close()
                    End If
                End If
            End If
        End If
    End Sub

End Class
