' Rejects configured payroll items when their combined monthly value exceeds the monthly value of
' item 1005, records those rejections, and then removes them from the employee's item table.
' SubCarregaVerbasSaldoNegativo loads the parameter set first. funProcessaSaldoNegativo totals the
' configured items, subtracts item 1005, applies one of three rejection modes, and writes history.
' SubProcessaVerbasSaldoNegativo then applies the IN_REJEITADO flags to arrayVerbaFicha and books
' the total into item 1473. Every routine shares the module-level parameter cursor.
Imports System.Data.SqlClient
Imports GP.Dominio
Imports GP.Global
Imports GP.Calculo
Public Module modSaldoNegativo
    
    ''' <summary>
    ''' Only subGravaHistoricoVerbasRejeitadas sets this, and funProcessaSaldoNegativo resets it
    ''' before each run; it decides that function's -1 result.
    ''' </summary>
    Dim GlfGravouVerbaRejeitada As Boolean
    ''' <summary>
    ''' Cursor-style parameter set. Each loop rewinds it with MoveFirst, so its position does not
    ''' carry over between routines.
    ''' </summary>
    Dim GlfParametrosSaldoNegativo As New clsSaldoNegativoBloqueioBLL
    
    ''' <summary>
    ''' Must run before the other routines, because they all iterate this loaded set.
    ''' </summary>
    Public Sub SubCarregaVerbasSaldoNegativo()
        GlfParametrosSaldoNegativo.Obtem()
    End Sub
    
    Public Function funProcessaSaldoNegativo() As Short
        ' When item 1005 is zero or negative, this returns the Short default 0 without touching
        ' any flags. A result of -1 means at least one history row was written.
        If arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).vlMensal <= 0 Then
            Exit Function
        End If
        
        GlfGravouVerbaRejeitada = False
        
        subPreparaVerbasSaldoNegativo()
        
        If GlfGravouVerbaRejeitada Then
            funProcessaSaldoNegativo = -1
            Exit Function
        End If
    End Function
    
    Public Sub subDescontaPorPrioridade(ByVal PSaldoNegativo As Double)
        Dim lfSaldoNegativo As Double
        lfSaldoNegativo = PSaldoNegativo
        
        GlfParametrosSaldoNegativo.MoveFirst()
        Do While Not GlfParametrosSaldoNegativo.EOF
            ' Once an item exceeds the balance, it is flagged and the balance becomes -1, so every
            ' later item worth zero or more is flagged too. Kept items do not reduce the balance.
            ' With balance 200 and items 150, 250 and 50, the 250 and 50 are flagged.
            If CDec(arrayVerbaFicha(arrayVerbaApontador(GlfParametrosSaldoNegativo.ID_VERBA).Apontador).vlMensal) > CDec(lfSaldoNegativo) Then
                GlfParametrosSaldoNegativo.IN_REJEITADO = True
                lfSaldoNegativo = -1
            End If
            GlfParametrosSaldoNegativo.MoveNext()
        Loop
    End Sub
    
    Public Sub subDescontaSeTemSaldo(ByVal PSaldoNegativo As Double)
        Dim lfSaldoNegativo As Double
        lfSaldoNegativo = PSaldoNegativo
                    
        GlfParametrosSaldoNegativo.MoveFirst()
        Do While Not GlfParametrosSaldoNegativo.EOF
            ' Items that fit are kept and consume the balance, while items that do not fit are
            ' flagged and leave it unchanged. With balance 200 and items 150, 250 and 50: 150
            ' leaves 50, 250 is flagged, and 50 leaves 0.
            If CDec(arrayVerbaFicha(arrayVerbaApontador(GlfParametrosSaldoNegativo.ID_VERBA).Apontador).vlMensal) <= CDec(lfSaldoNegativo) Then
                lfSaldoNegativo = lfSaldoNegativo - arrayVerbaFicha(arrayVerbaApontador(GlfParametrosSaldoNegativo.ID_VERBA).Apontador).vlMensal
            Else
                GlfParametrosSaldoNegativo.IN_REJEITADO = True
            End If
            GlfParametrosSaldoNegativo.MoveNext()
        Loop
    End Sub
    
    Public Sub subDescontaTodas(ByVal PSaldoNegativo As Double, ByVal PTotalVerbas As Double)
        ' Through funProcessaSaldoNegativo, item 1005 is positive, so the balance is below the
        ' total and every item is flagged.
        If CDec(PSaldoNegativo) <= CDec(PTotalVerbas) Then
            GlfParametrosSaldoNegativo.MoveFirst()
            Do While Not GlfParametrosSaldoNegativo.EOF
                GlfParametrosSaldoNegativo.IN_REJEITADO = True
                GlfParametrosSaldoNegativo.MoveNext()
            Loop
        End If
    End Sub
    
    Public Sub subGravaHistoricoVerbasRejeitadas()
        Dim LfHistoricoVerbaRejeitada As New clsHistoricoVerbaRejeitadaDAL
        
        GlfParametrosSaldoNegativo.MoveFirst()
        Do While Not GlfParametrosSaldoNegativo.EOF
            ' Flagged items with zero integral value write no row and do not set the module flag.
            If (GlfParametrosSaldoNegativo.IN_REJEITADO) And (arrayVerbaFicha(arrayVerbaApontador(GlfParametrosSaldoNegativo.ID_VERBA).Apontador).vlIntegral) > 0 Then
                LfHistoricoVerbaRejeitada.IDVerba = GlfParametrosSaldoNegativo.ID_VERBA
                LfHistoricoVerbaRejeitada.Competencia = CDate(glcDataCalculo)
                LfHistoricoVerbaRejeitada.cdMatricula = CInt(sncFuncionario.Item("cdMatricula").Value)
                LfHistoricoVerbaRejeitada.sqContrato = CShort(sncFuncionario.Item("Sqcontrato").Value)
                LfHistoricoVerbaRejeitada.Valor = arrayVerbaFicha(arrayVerbaApontador(GlfParametrosSaldoNegativo.ID_VERBA).Apontador).vlIntegral
                LfHistoricoVerbaRejeitada.IndicadorTipo = 2
                LfHistoricoVerbaRejeitada.Grava()
            
                GlfGravouVerbaRejeitada = True
            End If
            GlfParametrosSaldoNegativo.MoveNext()
        Loop
    End Sub
    
    Public Sub subPreparaVerbasSaldoNegativo()
    
        GlfParametrosSaldoNegativo.MoveFirst()
        
        Dim LfTotalVerbas As Double
        Do While Not GlfParametrosSaldoNegativo.EOF
            ' Clears the flags from the previous run before a mode sets new ones.
            GlfParametrosSaldoNegativo.IN_REJEITADO = False
            LfTotalVerbas = LfTotalVerbas + arrayVerbaFicha(arrayVerbaApontador(GlfParametrosSaldoNegativo.ID_VERBA).Apontador).vlMensal
            GlfParametrosSaldoNegativo.MoveNext()
        Loop
        ' Holds the total of every configured item, whether rejected or not.
        GlfParametrosSaldoNegativo.VL_TOTAL_REJEITADO = LfTotalVerbas
        
        Dim LfSaldoNegativo As Double
        ' Items totalling 300 with item 1005 at 100 give a balance of 200.
        LfSaldoNegativo = LfTotalVerbas - arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).vlMensal
        
        ' Any other option flags nothing, so the history step writes no rows.
        Select Case GlfParametrosSaldoNegativo.OPCAO_DESCONTO
            Case 1
                Call subDescontaTodas(LfSaldoNegativo, LfTotalVerbas)
            Case 2
                Call subDescontaPorPrioridade(LfSaldoNegativo)
            Case 3
                Call subDescontaSeTemSaldo(LfSaldoNegativo)
        End Select
    
        Call subGravaHistoricoVerbasRejeitadas()
        
    End Sub
    
    Public Sub SubProcessaVerbasSaldoNegativo()
        GlfParametrosSaldoNegativo.MoveFirst()
        Do While Not GlfParametrosSaldoNegativo.EOF
            ' Depends on the flags set by subPreparaVerbasSaldoNegativo.
            If GlfParametrosSaldoNegativo.IN_REJEITADO Then
                arrayVerbaFicha(arrayVerbaApontador(GlfParametrosSaldoNegativo.ID_VERBA).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(GlfParametrosSaldoNegativo.ID_VERBA).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(GlfParametrosSaldoNegativo.ID_VERBA).Apontador).InHabilitadoMovto.Value = "N"
            End If
            GlfParametrosSaldoNegativo.MoveNext()
        Loop
        
        ' When the total is positive, item 1473 carries it and is written to the ficha; otherwise
        ' item 1473 is zeroed and stays enabled but is not written.
        If GlfParametrosSaldoNegativo.VL_TOTAL_REJEITADO > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(1473).Apontador).vlIntegral = GlfParametrosSaldoNegativo.VL_TOTAL_REJEITADO
            arrayVerbaFicha(arrayVerbaApontador(1473).Apontador).vlMensal = GlfParametrosSaldoNegativo.VL_TOTAL_REJEITADO
            arrayVerbaFicha(arrayVerbaApontador(1473).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1473).Apontador).inGravaFicha.Value = "S"
        Else
            arrayVerbaFicha(arrayVerbaApontador(1473).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1473).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1473).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1473).Apontador).inGravaFicha.Value = "N"
        End If
    End Sub
    
End Module
