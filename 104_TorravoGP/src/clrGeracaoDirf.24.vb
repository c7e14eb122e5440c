' Writes one beneficiary's detail identifiers by passing each identifier code and its
' monthly-value field to MontaIdentificadorValoresMensais, reading class-level fields that must be
' filled before the call. Caller flags skip two pairs, and two identifiers depend on an annual
' total reaching a limit. Exceptions go to supTrataErro instead of propagating.
Imports SULibrary
Imports VBLibrary
Imports GP.Comum

Partial Public Class clrGeracaoDirf
    Inherits SUControlador

    ''' <summary>
    ''' When a flag is True, its matching pair is left out: RTPP/ESPP for TemIdentificadorRTINFPC,
    ''' RTPA/ESPA for TemIdentificadorRTINFPA.
    ''' </summary>
    Private Sub subGeraRegistrosDetalhe_2012(TemIdentificadorRTINFPC As Boolean,
                                             TemIdentificadorRTINFPA As Boolean)
        Try

            MontaIdentificadorValoresMensais("RTPO", glfVlPrevOficial)

            MontaIdentificadorValoresMensais("RTDP", glfVlDependentes)

            MontaIdentificadorValoresMensais("RTIRF", glfVlIR)

            MontaIdentificadorValoresMensais("CJAC", glfVlCJAC)

            MontaIdentificadorValoresMensais("CJAA", glfVlCJAA)

            MontaIdentificadorValoresMensais("ESRT", glfVlESRT)

            MontaIdentificadorValoresMensais("ESPO", glfVlESPO)

            MontaIdentificadorValoresMensais("ESDP", glfVlESDP)

            MontaIdentificadorValoresMensais("ESIR", glfVlESIR)

            MontaIdentificadorValoresMensais("ESDJ", glfVlESDJ)

            If Not TemIdentificadorRTINFPC Then


                MontaIdentificadorValoresMensais("RTPP", glfVlPrevFAPI)

                MontaIdentificadorValoresMensais("ESPP", glfVlESPP)

            End If

            If Not TemIdentificadorRTINFPA Then

                MontaIdentificadorValoresMensais("RTPA", glfVlPensao)

                MontaIdentificadorValoresMensais("ESPA", glfVlESPA)

            End If

            MontaIdentificadorValoresMensais("RIDAC", glfVlRIDAC)
            ' RIIRP is written when glfValorRIIRP reaches the CDbl-converted limit, or for
            ' everyone when glfGerarTodosFuncionariosPagamentoSalario is set. For example, a total
            ' of 500 against a limit of 1000 with the flag off skips it.
            If (glfValorRIIRP >= CDbl(glfValorLimiteIR)) Or glfGerarTodosFuncionariosPagamentoSalario Then
                MontaIdentificadorValoresMensais("RIIRP", glfVlRIIRP)
            End If

            MontaIdentificadorValoresMensais("RIAP", glfVlRIAP)

            MontaIdentificadorValoresMensais("RIMOG", glfVlMolestiaGrave)

            MontaIdentificadorValoresMensais("RIP65", glfVlParcelaIsentos65Anos)

            MontaIdentificadorValoresMensais("RIBMR", glfVlRIBMR)

            MontaIdentificadorValoresMensais("RICAP", glfVlRICAP)

            ' Same limit rule as RIIRP, using glfValorRIL96.
            If (glfValorRIL96 >= CDbl(glfValorLimiteIR)) Or glfGerarTodosFuncionariosPagamentoSalario Then
                MontaIdentificadorValoresMensais("RIL96", glfVlRIL96)
            End If
            MontaIdentificadorValoresMensais("RIPTS", glfVlRIPTS)

            MontaIdentificadorValoresMensais("RIO", glfVlRIO)

            MontaIdentificadorValoresMensais("RIVC", glfVlRIVC)

            MontaIdentificadorValoresMensais("RIP96", glfVlRIP96)

        Catch ex As System.Exception

            ' The Sub then returns normally, so identifiers after the one that failed are not
            ' written.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

#Region "Variaveis de Totalizacao"

    'adicionados para Declaração do IR 2009

    'adicionados para Declaração do IR 2011

    'adicionados para Declaração do IR 2012

#End Region

End Class
