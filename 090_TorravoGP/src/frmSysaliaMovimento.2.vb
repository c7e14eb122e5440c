' Keeps two running totals, the company base and the contribution, and loads the payroll item
' setup used to build them. CarregaVerba reads SysaliaVerbas into one array per type and sets the
' cancel flag when either type has no rows. CalculaValor adds or subtracts a value from the
' current glbSnapShot row into one of the totals, with the sign chosen by category and
' rectification code. It must run while glbSnapShot points at a movement row, and the lookup
' functions reopen and close that same recordset, so they must not be called in the middle of such
' a loop.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL


Partial Friend Class frmSysaliaMovimento
    Inherits frmBase

    'Tabela de verbas

    Private Sub CalculaValor(PTipo, POperacao, PValor)
        ' xValor starts from the total chosen by PTipo. Any other PTipo starts at 0, and the final
        ' Select stores nothing, so the call has no effect.
        Dim xValor As Double
        Select Case PTipo
            Case 1 'Base Empresarial
                xValor = locvlBaseEmpresa
            Case 2 'Contribuicao
                xValor = locvlContribuicao
        End Select

        ' The sign depends on category and inRetificacao together. For example, with POperacao
        ' "+", category "P", code "D", PValor "M", vlMensal 100 and a total of 500, the total
        ' becomes 400.
        Select Case glbSnapShot("TpCategoria").value

            Case "P", "V" 'Empregado Privado  e Administrador de Condominio
                Select Case glbSnapShot("inRetificacao").value
                    Case "C"
                        If POperacao = "+" Then
                            ' PValor "M" picks vlMensal. Any other PValor picks vlIntegral. In
                            ' every branch, any POperacao other than "+" takes the opposite sign
                            ' of the "+" case.
                            xValor = xValor + If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        Else
                            xValor = xValor - If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        End If
                    Case "D"
                        If POperacao = "+" Then
                            xValor = xValor - If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        Else
                            xValor = xValor + If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        End If
                    Case Else
                        If POperacao = "+" Then
                            xValor = xValor + If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        Else
                            xValor = xValor - If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        End If
                End Select
            ' For category "D" the codes work the other way round from "P"/"V": "C" reverses the
            ' operation, while "D" and any other code keep it.
            Case "D"
                Select Case glbSnapShot("inRetificacao").value
                    Case "C"
                        If POperacao = "+" Then
                            xValor = xValor - If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        Else
                            xValor = xValor + If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        End If
                    Case "D"
                        If POperacao = "+" Then
                            xValor = xValor + If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        Else
                            xValor = xValor - If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        End If
                    Case Else
                        If POperacao = "+" Then
                            xValor = xValor + If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        Else
                            xValor = xValor - If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        End If
                End Select

            ' For category "F" only code "B" keeps the operation as given. Every other code
            ' reverses it.
            Case "F"
                Select Case glbSnapShot("inRetificacao").value
                    Case "B"
                        If POperacao = "+" Then
                            xValor = xValor + If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        Else
                            xValor = xValor - If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        End If
                    Case Else
                        If POperacao = "+" Then
                            xValor = xValor - If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        Else
                            xValor = xValor + If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                        End If
                End Select
            ' Categories not listed above apply the operation as given, whatever the rectification
            ' code.
            Case Else
                If POperacao = "+" Then
                    xValor = xValor + If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                Else
                    xValor = xValor - If(PValor = "M", glbSnapShot("vlMensal").value, glbSnapShot("vlIntegral").value)
                End If
        End Select
        ' The new value is written back only to the total it was read from, so the two totals
        ' build up separately over repeated calls.
        Select Case PTipo
            Case 1 'Base Empresarial
                locvlBaseEmpresa = xValor
            Case 2 'Contribuicao
                locvlContribuicao = xValor
        End Select

    End Sub

    Private Sub CarregaVerba()
        'Carrega verbas para compor base e contribuição
        Dim xSQL As String
        ' Ordering by cdTipo and cdVerba fills each array in item code order.
        xSQL = "SELECT * from SysaliaVerbas order by cdTipo, cdVerba"
        ' Resetting both arrays to one element leaves index 0 unused. Entries start at index 1, so
        ' an upper bound of 0 means the type has no items.
        ReDim locVerbaBaseEmpresa(0)
        ReDim locVerbaContribuicao(0)
        ' If the query cannot be opened, the routine leaves with both arrays empty and does not
        ' set locCancelaProcesso.
        If Not supCreateRecordset(xSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub
        Do Until glbSnapShot.EOF
            ' Rows whose cdTipo is neither 1 nor 2 are skipped.
            Select Case glbSnapShot("cdTipo").value
                Case 1 'Base Empresarial
                    ' Each matching row grows its array by one and fills the new last slot with
                    ' the item code, inOperacao and InValor.
                    ReDim Preserve locVerbaBaseEmpresa(VB6ArrayMethods.UBound6(locVerbaBaseEmpresa, 1) + 1)
                    locVerbaBaseEmpresa(VB6ArrayMethods.UBound6(locVerbaBaseEmpresa, 1)).campo1 = glbSnapShot("cdVerba").value
                    locVerbaBaseEmpresa(VB6ArrayMethods.UBound6(locVerbaBaseEmpresa, 1)).campo2 = glbSnapShot("inOperacao").value
                    locVerbaBaseEmpresa(VB6ArrayMethods.UBound6(locVerbaBaseEmpresa, 1)).campo3 = glbSnapShot("InValor").value
                Case 2 'Contribuicao
                    ReDim Preserve locVerbaContribuicao(VB6ArrayMethods.UBound6(locVerbaContribuicao, 1) + 1)
                    locVerbaContribuicao(VB6ArrayMethods.UBound6(locVerbaContribuicao, 1)).campo1 = glbSnapShot("cdVerba").value
                    locVerbaContribuicao(VB6ArrayMethods.UBound6(locVerbaContribuicao, 1)).campo2 = glbSnapShot("inOperacao").value
                    locVerbaContribuicao(VB6ArrayMethods.UBound6(locVerbaContribuicao, 1)).campo3 = glbSnapShot("InValor").value
            End Select
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        ' Both types are required. If either is missing, the user is warned and locCancelaProcesso
        ' is set, but the arrays that were loaded are kept.
        If VB6ArrayMethods.UBound6(locVerbaBaseEmpresa, 1) = 0 Or VB6ArrayMethods.UBound6(locVerbaContribuicao, 1) = 0 Then
            supSMsgBox("Falta a instalação das verbas personalizadas.", vbExclamation)
            locCancelaProcesso = True
        End If
    End Sub

    ''' <summary>
    ''' Filters by the cdSysalia and cdMatricula of the current snpEmpresasAgrupadas row in the work
    ''' table named by locTabelaClassifica. It returns vlMovimento of the first match, or 0 when
    ''' none is found. The values are placed into the SQL unquoted, so they must be numeric.
    ''' </summary>
    Public Function funBuscaValorMatriculaDuplicada(parCdSysalia) As Double
        glbSQL = "Select * from " & locTabelaClassifica
        glbSQL = glbSQL & " Where cdSysalia = " & snpEmpresasAgrupadas("cdSysalia").value
        glbSQL = glbSQL & " And Cdmatricula = " & snpEmpresasAgrupadas("cdMatricula").value
        ' If the query fails, Exit Function returns the Double default of 0, the same as no match.
        If Not supCreateRecordset(glbSQL, , glbDatabaseWork, glbDataBaseWorkODBC, dbOpenSnapshot, glbPlataforma, glbSnapShot) Then Exit Function
        If Not glbSnapShot.EOF Then
            funBuscaValorMatriculaDuplicada = glbSnapShot("vlMovimento").value
        Else
            funBuscaValorMatriculaDuplicada = 0
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Reads only the first Empresa row. When both flags are True, the inscription overwrites the
    ''' code. When neither is set, a found row still returns 0.
    ''' </summary>
    Public Function funRetornaDadosEmpresa(parRetornaCodigo As Boolean, parRetornaInscricao As Boolean) As Double
        glbSQL = "Select cdEmpresa, NrInscricao from Empresa"
        ' A failed query also returns 0, so callers cannot tell it apart from an empty table.
        If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, glbSnapShot) Then Exit Function
        If Not glbSnapShot.EOF Then
            If parRetornaCodigo Then
                funRetornaDadosEmpresa = glbSnapShot("cdEmpresa").value
            End If
            If parRetornaInscricao Then
                funRetornaDadosEmpresa = glbSnapShot("nrInscricao").value
            End If

        Else
            funRetornaDadosEmpresa = 0
        End If
        glbSnapShot.Close()
    End Function

End Class
