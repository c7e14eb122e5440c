' Handles two steps of the payroll calculation: finding the formula verba for a given verba code,
' and cleaning up when a calculation run is cancelled. Both rely on shared module state such as
' glbSQL, glbSnapShot, locCancelaCalculo and locPSimulado.
Option Strict Off
Option Explicit On

Imports GARMETIX.eSocial.Model
Imports System.Linq
Imports GP.Toast
Imports GARMETIX.GP.AcessoDados
Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO

#Region "Variáveis Globais do Chamador"



#End Region
#Region "Public Sub-public Methods"

    ''' <summary>
    ''' Returns 0 when no row matches or the query fails, because the result is then never assigned.
    ''' Only the first matching row is read.
    ''' </summary>
    Public Function RetornaVerbaFormula(ByVal PVerba As Object) As Short
        glbSQL = "Select Verba.cdVerba from BaseFormula, Verba"
        ' Val of "" & PVerba turns a null or non-numeric argument into 0.
        glbSQL = glbSQL & " where cdConteudo =" & Val("" & PVerba)
        glbSQL = glbSQL & " and   tpLancamento in('VM','VI')"
        glbSQL = glbSQL & " and Verba.cdFormula = BaseFormula.cdFormula"
        glbSQL = glbSQL & "  and tpCategoria = 'F'"
        'SÓ ACESSA A VERBA FÓRMULA SE ELA NÃO ESTIVER PERSONALIZADA COMO GANHO
        glbSQL = glbSQL & "  and cdVerba not in(Select cdVerba from PersonalizacaoVerba"
        ' Verbas personalized with type 6 are skipped, except the listed codes, which stay
        ' eligible even when personalized.
        glbSQL = glbSQL & "  where tpPersonalizacao = 6 and cdVerba not in(1379,1380,1075,1347,1258,1259,1354,1355,1356,1357))"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                RetornaVerbaFormula = glbSnapShot("cdVerba").Value
            End If
            glbSnapShot.Close()
        End If
    End Function

    Public Function funTrataCalculoCancelado(
        ByVal PForm As Object,
        ByVal dadosSelecaoFuncionario As Seleciona,
        ByVal ehCalculoRetroativo As Boolean) _
    As Object

        ' AndAlso binds tighter than OrElse, so the Nothing check on JanelaProgresso guards only
        ' the Canceled read.
        If locCancelaCalculo OrElse (JanelaProgresso IsNot Nothing) AndAlso JanelaProgresso.Canceled Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, $"Cálculo Interrompido - Processados: {locQtdeProcessados}", True)
            'Habilita funções
            If Not ehCalculoRetroativo Then
                PForm.pnlFuncionario.Visible = True
                PForm.pnlPercentual.Visible = False
                PForm.cmdCancela.Enabled = False
                PForm.cmdCancela.Visible = False
            End If
            FecharJanelaProgresso()

            ' A locPSimulado of 0 marks a real run rather than a simulation.
            If locPSimulado = 0 Then
                'atualiza a habilitação de cálculo somente qdo não for simulação
                AtualizaHabilitacaoCalculo("I", dadosSelecaoFuncionario.inOpcaoFiltragem.Value)
            Else
                AtualizaHabilitacaoCalculo("S", dadosSelecaoFuncionario.inOpcaoFiltragem.Value)
                '[E-Financeira] Passando os parametros para serem usados na geração do relatório de log
                Atualiza_Seguranca_Calculo("S", dadosSelecaoFuncionario)
            End If

            ' Releases the employee recordset, file handle 1 and the temporary calculation table.
            sncFuncionario.Close()

            FileClose6(1)

            DestroiTabelaTempCalculo()
            ' Returns True only on cancellation. Otherwise it falls through and returns Nothing,
            ' so callers can test whether the run stopped.
            Return True
        End If

    End Function

#End Region


End Module
