' Part of the payroll calculation module. One function nets the complementary-payroll amounts of a
' contract that fall under incidence 3123. A routine decides whether the ContribSindical item is
' written and enabled for the current calculation. That routine reads shared module state: the
' calculation type and date, the employee and installation recordsets, and the day counters. It
' also writes the flags of the shared verb array.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports GP.Types
Imports GP.Types.Enumeradores
Imports GP.Types.TFicha
Imports VBLibrary
Imports GP.Calculo
Imports GP.Types.Funcionario
Imports System.Data.Common
Imports GP.Types.Schema
Imports SULibrary

Partial Module modCALCULO

    Private Function BuscaVerbasINSSFolhaComplementar(pCdMatricula As Long, pSqContrato As Integer, pData As String) As Double

        Dim lcSnpTempVerbas As VBLibrary.DAORecordset
        Dim lcSQL As String
        Dim VlINSS As Double
        Dim lcData As Date

        ' The implicit String-to-Date conversion runs before the Try, so an unparsable pData
        ' raises to the caller instead of being caught below.
        lcData = pData
        ' Grouping by inOperacao gives at most one summed row per sign. The date is sent as
        ' MM/dd/yyyy, and only FolhaComplementar records are read.
        lcSQL = String.Format("SELECT 
IH.inoperacao, cdMatricula, sum(vlIntegral) as vlIntegral from FichaFinanceira FF
inner join VerbaINCIDENCIA_HISTORICO IH
on IH.CdIncidencia = 3123
and IH.nrAno = year(dtCompetencia)
and IH.nrMes = month(dtCompetencia)
WHERE FF.cdMatricula = {0}
AND FF.sqContrato = {1}
AND FF.dtCompetencia = '{2}'
AND FF. tpCalculo = {3}
AND FF.cdVerba = IH.cdVerba
group by IH.inOperacao, cdMatricula
order by IH.inOperacao desc", pCdMatricula, pSqContrato, lcData.ToString("MM/dd/yyyy"), ECompetencias.FolhaComplementar)

        Try
            supConsultaSQL(lcSQL, 00, modComum.glbDatabaseEmpresaODBC, lcSnpTempVerbas)

            ' Each "+" row adds its sum and any other sign subtracts it. For example, "+" 1500 and
            ' "-" 200 net to 1300.
            While Not lcSnpTempVerbas.EOF
                If lcSnpTempVerbas.Fields("inoperacao").Value = "+" Then
                    VlINSS += lcSnpTempVerbas.Fields("vlIntegral").Value
                Else
                    VlINSS -= lcSnpTempVerbas.Fields("vlIntegral").Value
                End If
                lcSnpTempVerbas.MoveNext()
            End While
            lcSnpTempVerbas.Close()

            ' A zero or negative net, or any error after its message is shown, falls through and
            ' returns 0.
            If VlINSS > 0 Then
                BuscaVerbasINSSFolhaComplementar = VlINSS
                Exit Function
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
        BuscaVerbasINSSFolhaComplementar = 0
    End Function

    Public Sub HabilitaContribSindical()

        ' For ferias, the routine continues only when inPgtoSalarioMesFerias isn't "N".
        ' Calculation types other than ferias, FolhaComplementar and Mensal leave the array
        ' untouched.
        If GlcTipoCalculo = ECompetencias.ferias Then
            If snpWorkFerias.Fields("inPgtoSalarioMesFerias").Value = "N" Then Exit Sub
        ElseIf Not (GlcTipoCalculo = ECompetencias.FolhaComplementar Or GlcTipoCalculo = ECompetencias.Mensal) Then
            Exit Sub
        End If

        ' The item starts disabled, and only the z branch at the end turns it back on.
        arrayVerbaFicha(arrayVerbaApontador(ECodigosEspecificos.ContribSindical).Apontador).inGravaFicha.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(ECodigosEspecificos.ContribSindical).Apontador).InHabilitadoMovto.Value = "N"

        ' A flag of "X" keeps the item disabled.
        If sncFuncionario.Fields("InContribuicaoSindical").Value <> "X" Then
            ' Months compare as yyyy/mm strings. Before the start month, an "S" flag is reset to
            ' "N" in the Funcionario table, and the item stays disabled.
            If Format6(glcDataCalculo, "yyyy/mm") < Format6(Year(glcDataCalculo) & "/" & snpInstalacaoGeral.Fields("nrMesInicioContSind").Value, "yyyy/mm") Then
                If sncFuncionario.Fields("InContribuicaoSindical").Value = "S" Then
                    glbSQL = "UpDate Funcionario"
                    glbSQL = glbSQL & " Set inContribuicaoSindical = " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario.Fields("cdMatricula").Value
                    glbSQL = glbSQL & "    And sqContrato =" & sncFuncionario.Fields("Sqcontrato").Value & ")"
                    If Not supCreateRecordset(glbSQL, 00, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Update, glbPlataforma) Then
                    End If
                End If
            Else
                ' In the start month an "S" flag exits, leaving the item disabled. After the end
                ' month the routine also exits. Between the two months an "S" flag exits as well.
                If Format6(glcDataCalculo, "yyyy/mm") = Format6(Year(glcDataCalculo) & "/" & snpInstalacaoGeral.Fields("nrMesInicioContSind").Value, "yyyy/mm") Then
                    If sncFuncionario.Fields("InContribuicaoSindical").Value = "S" Then
                        Exit Sub
                    End If
                Else
                    If Format6(glcDataCalculo, "yyyy/mm") > Format6(Year(glcDataCalculo) & "/" & snpInstalacaoGeral.Fields("nrMesFimContSind").Value, "yyyy/mm") Then
                        Exit Sub
                    Else
                        If sncFuncionario.Fields("InContribuicaoSindical").Value = "S" Then
                            Exit Sub
                        End If
                    End If
                End If
                ' Absence days are deducted, and a zero result leaves the item disabled.
                locNrDiasTrabContrSindical = locNrDiasTrabContrSindical - locNrDiasAfastContrSindical
                If locNrDiasTrabContrSindical <> 0 Then '** SE trabalhou o mês inteiro
                    z = 0
                    ' In the start month itself the charge always applies.
                    If Format6(glcDataCalculo, "yyyy/mm") = Format6(Year(glcDataCalculo) & "/" & snpInstalacaoGeral.Fields("nrMesInicioContSind").Value, "yyyy/mm") Then
                        z = True
                    Else
                        ' For admissions after the start month, the charge applies only in the
                        ' month admission plus nrMesesContSindAdmissao months, and only if that
                        ' month isn't past the end month. For example, with 2 months and admission
                        ' in month 5, only month 7 qualifies.
                        If Format6(sncFuncionario.Fields("dtAdmissao").Value, "yyyy/mm") > Format6(Year(glcDataCalculo) & "/" & snpInstalacaoGeral.Fields("nrMesInicioContSind").Value, "yyyy/mm") Then
                            If Format6(Format6(DateAdd6("m", snpInstalacaoGeral.Fields("nrMesesContSindAdmissao").Value, sncFuncionario.Fields("dtAdmissao").Value), "dd/mm/yyyy"), "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm") Then
                                'se a data de referencia é o inicio do calculo - pagar (primeiro mês) 
                                If Format6(Format6(DateAdd6("m", snpInstalacaoGeral.Fields("nrMesesContSindAdmissao").Value, sncFuncionario.Fields("dtAdmissao").Value), "dd/mm/yyyy"), "yyyy/mm") <= Format6(Year(glcDataCalculo) & "/" & snpInstalacaoGeral.Fields("nrMesFimContSind").Value, "yyyy/mm") Then
                                    z = True
                                End If
                            End If
                        Else
                            ' Admission in or before the start month enables the charge.
                            z = True
                        End If
                    End If
                    If z Then
                        arrayVerbaFicha(arrayVerbaApontador(ECodigosEspecificos.ContribSindical).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(ECodigosEspecificos.ContribSindical).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                End If
            End If
        End If
    End Sub

End Module
