' Calculates per-item pay adjustments for the item at arrayVerbaSequencia(x), reading and writing
' its record in arrayVerbaFicha through arrayVerbaApontador. The split calculation reruns
' FormulaVerba for each same-period entry of the current code and sums the prorated results into
' glcForm_ValorEtapa. A query against movimentofixo decides whether the item's prior auxiliary
' value is kept. ProcessaVerbaProporcionalidade runs an ordered chain of rules that turn proration
' off or on, then stores the prorated quantity. All methods depend on the shared index x and on
' shared globals, so x must point at the item before any call.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Imports System.Data.SqlClient
Imports Torravo.GP.modComum
Imports Torravo.GP.modESCALA
Imports Torravo.GP.modRESCISAO
Imports Torravo.GP.ModHoleriteVB10
Imports SULibrary.ModuloDeExtensoes
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports Torravo.GP.modFUNCOES
Imports Torravo.GP.modSALARIOFAMILIA
Imports System.Data.OleDb
Imports GARMETIX.Functions

Partial Public Module modCALCULO


    ''' <summary>
    ''' Each matching entry's integral value is loaded into the record and the formula is rerun, so
    ''' the record's vlIntegral and vlAuxiliar end holding the last match's value.
    ''' </summary>
    Private Sub CalcularVerbaDuplicadaNaMesmaCompetencia(LoccdTipoMedia As Short, locinMediaVerba As Short, locDiasMesMtoFixo As Double, dadosSelecaoFuncionario As Seleciona)
        Dim locGanhoProporcional As Double = 0
        Dim i As Integer = 0
        ' Saved before the loop overwrites vlAuxiliar, so it can be restored into vlComplemento
        ' afterwards.
        Dim locSalarioHistorico As Double = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar

        For i = 0 To arrayMesmaVerbaNaCompetencia.Count - 1
            If arrayVerbaSequencia(x).cdVerba = arrayMesmaVerbaNaCompetencia(i).cdVerba Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = arrayMesmaVerbaNaCompetencia(i).valorIntegral
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayMesmaVerbaNaCompetencia(i).valorIntegral
                ' FormulaVerba's result is read back from glcForm_ValorEtapa on the next line.
                FormulaVerba(arrayVerbaSequencia(x).cdVerba, 0, LoccdTipoMedia, locinMediaVerba, dadosSelecaoFuncionario, False)
                arrayMesmaVerbaNaCompetencia(i).valorFormulaTotal = glcForm_ValorEtapa
                ' Scales each result by its monthly share of the integral quantity; e.g. total
                ' 3000, qtIntegral 30, qtMensal 10 adds 1000.
                locGanhoProporcional += ((arrayMesmaVerbaNaCompetencia(i).valorFormulaTotal / arrayMesmaVerbaNaCompetencia(i).qtIntegral) * arrayMesmaVerbaNaCompetencia(i).qtMensal)
            End If
        Next
        If verbaDeEmprestimo999(arrayVerbaSequencia(x).cdVerba) Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = locSalarioHistorico
        End If
        ' Replaces the formula result with the summed share, which is 0 when no entry matches.
        glcForm_ValorEtapa = locGanhoProporcional

    End Sub

    ''' <summary>
    ''' True when the employee's current contract has a fixed-movement row with occurrence 999 for
    ''' this code.
    ''' </summary>
    Private Function verbaDeEmprestimo999(cdVerba As Short) As Boolean
        verbaDeEmprestimo999 = False

        glbSQL = "SELECT 1 FROM movimentofixo"
        glbSQL &= " WHERE cdMatricula = " & sncFuncionario("cdMatricula").Value
        glbSQL &= " AND sqContrato = " & sncFuncionario("Sqcontrato").Value
        glbSQL &= " AND nrOcorrencia = 999 "
        glbSQL &= " AND cdVerba = " & cdVerba

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma) Then
            verbaDeEmprestimo999 = False
        End If

        ' Any returned row is enough; the selected column is never read.
        If Not glbSnapShot.EOF Then
            verbaDeEmprestimo999 = True
        End If

        ' Closes the shared glbSnapShot so the next query can reuse it.
        glbSnapShot.Close()

    End Function

    Private Function VerbaEhDuplicadaNaMesmaCompetencia() As Boolean
        ' Compares against the code at the shared index x, not against a parameter.
        VerbaEhDuplicadaNaMesmaCompetencia = arrayMesmaVerbaNaCompetencia.Any(Function(AVerba) AVerba.cdVerba = arrayVerbaSequencia(x).cdVerba)
    End Function
    ''' <summary>
    ''' locProporcionaliza starts enabled (-1) and each rule below can clear it, so order matters:
    ''' the absence or fault rule further down can re-enable it, and the later rule for code 1284
    ''' can still clear it.
    ''' </summary>
    Public Sub ProcessaVerbaProporcionalidade()
        locProporcionaliza = -1
        If glcVerbaComQM0000 = -1 Then
            locProporcionaliza = 0
        End If
        '14 em verba competencia normal não ratei nem QM
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaSemPagto = -1 AndAlso Not (GlcTipoCalculo = 1 Or GlcTipoCalculo > 8) Then
            locProporcionaliza = 0
        End If
        If GlcTipoCalculo = 10 And GlcOpcaoCalculo <> 5 Then
            locProporcionaliza = 0
        End If
        'rescisão
        If GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) And glcRegistroResc = -1 Then
            locProporcionaliza = 0
        End If
        'Movto Bloqueado
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "B" Then
            locProporcionaliza = 0
        End If
        'Movto Fixo
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "S" Then
            If locVerbaOrigem > 0 Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inTpProcessoMvtoFixo.Value = "S" Then
                If InStr(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inProporcional.Value, "S") = 0 Then
                    locProporcionaliza = 0
                End If
            Else
                locProporcionaliza = 0
            End If
        End If

        ' Proporcionalidade
        If InStr(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inProporcional.Value, "S") = 0 Then
            locProporcionaliza = 0
        End If

        ' Day- or hour-referenced items are prorated only when their normal variable movement is
        ' "F".
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "D" Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "H" Then
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inMovtoVarNormal.Value <> "F" Then
                locProporcionaliza = 0
            End If
        End If
        ' Pegar verba que não tem ausência de pagamento no mês da rescisão proprocional
        If IsDate6(sncFuncionario("dtRescisao").Value) Then
            ' Both dates are formatted as year/month text, so string comparison follows calendar
            ' order. A termination in an earlier month than the calculation date stops proration.
            If Format6(sncFuncionario("dtRescisao").Value, "yyyy/mm") < Format6(glcDataCalculo, "yyyy/mm") Then
                locProporcionaliza = 0
            End If

        End If

        'Verba de Calendario Normal
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario = -1 Then
            If locVerbaOrigem = 0 Then
                locProporcionaliza = 0
            Else
                If Not (arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).InHabilitadoMovto.Value = "N") Then
                    locProporcionaliza = 0
                End If

            End If
        End If
        ' Verba Normal
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(1) = -1 Then
            locProporcionaliza = 0
        End If
        ' A nonempty absence or fault proration setting re-enables proration, overriding the rules
        ' above, unless the movement is blocked.
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inProporcionalAfastamento <> "" Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inProporcionalFalta <> "" Then
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value <> "B" Then
                locProporcionaliza = -1
            End If

        End If
        'Verba de 1284
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdFaixaTempo > 0 And sncFuncionario("TeminSomenteBaseTpoServ").Value = 1 And arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).qtIntegral <> arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).QtMensal And arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).QtMensal > 0 Then
            locProporcionaliza = 0
        End If

        ' Any nonzero value counts as true.
        If locProporcionaliza Then
            ' For code 2200 with the hours-per-shift flag, the calendar's hours per day are used.
            ' Otherwise Proporcionalidade_Verba is called, and its result is read from
            ' locHrsProporcional.
            If locInMovtoHrsJornada_I = -1 And (arrayVerbaSequencia(x).cdVerba = 2200 Or locVerbaOrigem = 2200) Then
                locHrsProporcional = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1
            Else
                Proporcionalidade_Verba(arrayVerbaSequencia(x).cdVerba, 0)
            End If
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = locHrsProporcional
        End If

        ' Dias
        ' verba 1380 banco de horas
        If arrayVerbaSequencia(x).cdVerba = 1380 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral > 0 Then
            glcValorAux2 = TruncaDecimal(((arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral / 100) * arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal), 2)
            ' If that exceeds a positive qtIntegral, such as 15, vlMensal is capped at 15 and the
            ' movement is marked "I".
            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral > 0 And glcValorAux2 > arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral Then
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I"
            End If
            ' qtIntegral is then reset to 100 whether or not the cap applied.
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 100
        End If

    End Sub
End Module
