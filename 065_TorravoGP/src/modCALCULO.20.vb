Imports System.Math
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports SPS = Torravo.GP.My.Resources.SPS
Imports VB = Microsoft.VisualBasic
Imports VBA = VBLibrary.VB6Methods
Imports VBV = VBLibrary.VB6VariantMethods
Imports VBD = VBLibrary.VB6DateMethods
Imports VBF = VBLibrary.VB6FinancialMethods
Imports VBS = VBLibrary.VB6StringMethods

Imports GP.DAO.Layouts
Imports GP.Dominio
Imports GP.DAO
Imports GP.Extensoes
Imports GP.Calculo
Imports GARMETIX.eSocial
Imports GARMETIX.eSocial.Model
Imports GP.Toast
Imports System.Data.OleDb
Imports GP.Global
Imports GARMETIX.eSocial.Common
Imports SULibrary

Partial Public Module modCALCULO
    ''' <summary>
    ''' Only verba 1377 is handled here. Its working state lives in glcForm_cdConteudoAtual and
    ''' glcForm_ValorEtapaAnt, which persist between calls.
    ''' </summary>
    Public Function FormulaVerba_Interna(PVerba As Short, PFormulaVerba_OK As Short) As Short
        Dim varSaida As Short
        varSaida = PFormulaVerba_OK
        Select Case PVerba
            Case 1377
                If glcForm_cdConteudoAtual = 1225 Then 'Aposentado - deduções IR
                    ' When 1225 carries no deduction, the amount carried from 1226 is dropped.
                    ' Otherwise that amount is capped at the 1225 deduction: 1225 = 1000 with
                    ' a carried 1200 leaves 1000. The cap only has effect if 1226 was handled
                    ' earlier, because glcForm_ValorEtapaAnt is module-level and keeps its
                    ' value between calls.
                    If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral = 0 Then
                        glcForm_ValorEtapaAnt = 0
                    Else
                        If glcForm_ValorEtapaAnt > arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral Then
                            glcForm_ValorEtapaAnt = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                        End If
                    End If
                    varSaida = 0
                    Return varSaida
                End If
                If glcForm_cdConteudoAtual = 1226 Then
                    ' The 1226 amount is taken only while nothing is carried yet, and then 0
                    ' is returned. Once a value is carried, the caller's PFormulaVerba_OK
                    ' comes back unchanged.
                    If glcForm_ValorEtapaAnt = 0 Then
                        glcForm_ValorEtapaAnt = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                        varSaida = 0

                    End If
                    Return varSaida
                End If
                ' Each calculation type sums its own pair of codes into glcForm_ValorEtapa.
                ' Type 1 also adds 3122, which the other Case Else types leave out.
                Select Case GlcTipoCalculo
                    Case 3 'Aposentado - IAFC
                        If glcForm_cdConteudoAtual = 1192 Or _
                           glcForm_cdConteudoAtual = 3121 Then
                            glcForm_ValorEtapa += arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                        End If
                    Case 5, 6, 7 ' Aposentado - AP, Complementar, Adiantamento Aposentado
                        If glcForm_cdConteudoAtual = 1193 Or _
                           glcForm_cdConteudoAtual = 3122 Then
                            glcForm_ValorEtapa += arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                        End If
                    Case Else 'Folha, Rescisão, 13o Salario
                        If glcForm_cdConteudoAtual = 1187 Or
                           glcForm_cdConteudoAtual = 3120 Or
                           (GlcTipoCalculo = 1 And glcForm_cdConteudoAtual = 3122) Then
                            '   não estão agrupados são 3 eventos, porem tem que somar
                            glcForm_ValorEtapa += arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                        End If
                End Select
                ' For 1377 the result is always 0 once this point is reached. Any other verba
                ' gets PFormulaVerba_OK back as received.
                varSaida = 0
        End Select
        Return varSaida
    End Function
    ''' <summary>
    ''' Sets 1377, 1225, 1449 and 1450 from regime, retirement, serious illness and age. It then
    ''' reloads 1226 from 1377 amounts already paid in the same period, calculation type and
    ''' habilitação.
    ''' </summary>
    Public Sub HabilitaVerba1377ou1449()
        Dim locCodigo As Short
        Dim locAposentadoria As Boolean

        ' Without a valid termination date, locAposentadoria stays False, so no termination
        ' code can block the deductions below.
        If IsDate6(glcDtRescisao) Then
            locCodigo = sncFuncionario("cdDesligamento").Value
            locAposentadoria = funehTipoAposentadoriaCAGED(locCodigo)
        End If
        ' 1225 is cleared before any test so that, when the conditions below fail, no value
        ' from an earlier calculation stays in the shared array.
        arrayVerbaFicha(arrayVerbaApontador(1225).Apontador).vlIntegral = 0
        'deve estar Aposentado por Invalidez ou por Compulsória ou Invalidez pelo INSS
        If sncFuncionario("tpRegimeContrato").Value = "E" And
            (IsDate6(sncFuncionario("dtAposentadoria").Value) Or
            sncFuncionario("inSituacaoFuncional").Value = 3) And
            locAposentadoria = False Then
            ' The age test takes DateDiff in months from birth to the day before the same day
            ' of the next month, then divides by 12. For a birth on 20/05/1960 and a
            ' calculation date of 01/05/2025, the end date is 31/05/2025, which gives 780
            ' months, or 65.0. The deduction therefore applies from the birthday month,
            ' whatever the day of birth.
            If sncFuncionario("inMolestiaGrave").Value = 0 Then
                '65 anos ou mais, tem deduções maiores e não faz deduções maiores de molestia grave
                If (DateDiff6("m", sncFuncionario("DtNascimento").Value, DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo))) / 12) >= 65 Then
                    'cancela as deduções de dependentes, desabilita a 1377
                    arrayVerbaFicha(arrayVerbaApontador(1377).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1377).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1377).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1377).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1377).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1377).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1377).Apontador).inHabilitadoProcesso.Value = "N"
                    'deduções para maiores de 65 anos IRRF (se não tiver 65 anos a 1225 é eliminada no test se a cc=80
                    arrayVerbaFicha(arrayVerbaApontador(1225).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1225).Apontador).QtMensal = 0
                    ' 1225 receives locDeducaoIRRF65Anos while 1377 is zeroed, and both get
                    ' the same three flag values.
                    arrayVerbaFicha(arrayVerbaApontador(1225).Apontador).vlIntegral = locDeducaoIRRF65Anos '1 salario minimo
                    arrayVerbaFicha(arrayVerbaApontador(1225).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1225).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1225).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1225).Apontador).inHabilitadoProcesso.Value = "N"
                End If
            Else 'Tem Molestia Grave
                'cancela as deduções de dependentes, desabilita a 1377
                'cancela as deduções maiores 65 anos
                arrayVerbaFicha(arrayVerbaApontador(1449).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1449).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1449).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1449).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1449).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1449).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1449).Apontador).inHabilitadoProcesso.Value = "N"
                'cancela as deduções maiores 65 anos
                arrayVerbaFicha(arrayVerbaApontador(1450).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1450).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1450).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1450).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1450).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1450).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1450).Apontador).inHabilitadoProcesso.Value = "N"
            End If
        End If

        ' This block runs regardless of the regime, retirement-date and termination-code tests
        ' above.
        If Not sncFuncionario("inMolestiaGrave").Value Then
            '65 anos ou mais, tem deduções maiores e não faz deduções maiores de molestia grave
            If (DateDiff6("m", sncFuncionario("DtNascimento").Value, DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo))) / 12) >= 65 Then
                '   VERIFICAR SE FOI PAGO A 1192 OUU 1193 NA COMPETENCIA, SE SIM TEM QUE RECALCULAR OS DESCONTOS
                glbSQL = "Select * From BaseEncargos with (nolock), FichaFinanceira"
                glbSQL += " Where (cdPessoa =" & sncFuncionario("cdPessoa").Value
                ' Dates go in as #mm/dd/yyyy# literals, so the month-first order must be kept.
                glbSQL += " and BaseEncargos.dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#)"
                glbSQL += " and (FichaFinanceira.cdMatricula = BaseEncargos.cdMatricula"
                glbSQL += "  and FichaFinanceira.sqContrato = BaseEncargos.sqContrato)"
                glbSQL += "  and FichaFinanceira.dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#"
                glbSQL += "  and FichaFinanceira.tpCalculo = BaseEncargos.tpCalculo"
                glbSQL += "  and FichaFinanceira.tpCalculo = " & GlcTipoCalculo
                glbSQL += "  and FichaFinanceira.sqHabilitacao = " & glcSqHabilitacao
                glbSQL += "  and FichaFinanceira.cdVerba = 1377"
                ' The BaseEncargos code must match the calculation type, since the join pairs
                ' each paid 1377 row with that base.
                Select Case GlcTipoCalculo
                    Case 2 'Aposentado - IAFC
                        glbSQL += "  and BaseEncargos.cdVerba = 3121"
                    Case 5, 6, 7 ' Aposentado - AP, Complementar, Adiantamento Aposentado
                        glbSQL += "  and BaseEncargos.cdVerba = 3122"
                    Case Else 'Folha, Rescisão, 13o Salario
                        glbSQL += "  and BaseEncargos.cdVerba = 3120"
                End Select
                glbSQL += "  and FichaFinanceira.inRetificacao = 'B'"
                ' The 1226 totals are reset only when the query succeeds; otherwise they keep
                ' whatever they held before. Every matching row adds to them, so rows of 100
                ' and 50 give 150.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)) = 0 Then

                    arrayVerbaFicha(arrayVerbaApontador(1226).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1226).Apontador).vlMensal = 0
                    Do While Not glbSnapShot.EOF
                        '   existe 1377 para percentual somar bonificação
                        arrayVerbaFicha(arrayVerbaApontador(1226).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1226).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1226).Apontador).vlIntegral += glbSnapShot("vlIntegral").Value
                        arrayVerbaFicha(arrayVerbaApontador(1226).Apontador).vlMensal += glbSnapShot("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(1226).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1226).Apontador).InHabilitadoMovto.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1226).Apontador).inHabilitadoProcesso.Value = "N"
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()
                End If
            End If
        End If
    End Sub
    Public Sub subSetarContainerCAGEDAposentadoria()
        ' Each call builds a new container and drops the earlier one. Each Insert adds a row
        ' that the following Fields assignment fills, so every pair must stay together and in
        ' order. Codes 70 to 80 are listed.
        GlfContainerCAGEDAposentadoria = New clsContainer
        '
        '   Verificar Tabela CAGED - Funcao asValueCodigoCAGED no modulo modCALCULO.bas
        '
        With GlfContainerCAGEDAposentadoria
            .Insert()
            .Fields("CD_CAGED").AsInteger = 70 'inSupLesadoSaude=1
            .Insert()
            .Fields("CD_CAGED").AsInteger = 71 'inSupPrisional=1
            .Insert()
            .Fields("CD_CAGED").AsInteger = 72 'InGravidezRisco=1
            .Insert()
            .Fields("CD_CAGED").AsInteger = 73 'InForcaCovid19="1" /// or inAcidenteNaoCouber = 40
            .Insert()
            .Fields("CD_CAGED").AsInteger = 74 'InLice=1
            .Insert()
            .Fields("CD_CAGED").AsInteger = 75 '((inAcidenteNaoCouber = 10)//Quando o cdDesligamneto =10.Critério2- Neste caso será necessário a criação do campo Acidente de Trabalho no cadastro de Ações Judiciais)//(InAcidenteCatOBito=1)//(InLeiaquiscienciaAcidenteTrabalho=1)
            .Insert()
            .Fields("CD_CAGED").AsInteger = 76 '((inAcidenteNaoCouber = 10)//Quando o cdDesligamneto =10.Critério2- Neste caso será necessário a criação do campo Acidente de Trabalho no cadastro de Ações Judiciais)//(InLeiaquiscienciaAcidenteTrabalho=1)
            .Insert()
            .Fields("CD_CAGED").AsInteger = 77 '(inLesado68Lei11101618 = 1)
            .Insert()
            .Fields("CD_CAGED").AsInteger = 78 '((InLeiaquiscienciaDoencaistrabalho=1))
            .Insert()
            .Fields("CD_CAGED").AsInteger = 79 '((inAcidenteNaoCouber = 10)//Quando o cdDesligamneto =10.Critério2- Neste caso será necessário a criação do campo Acidente de Trabalho no cadastro de Ações Judiciais)//(InLeiaquiscienciaDoencaistrabalho=1)
            .Insert()
            .Fields("CD_CAGED").AsInteger = 80 '((inAcidenteNaoCouber = 10)//Quando o cdDesligamneto =10.Critério2- Neste caso será necessário a criação do campo Acidente de Trabalho no cadastro de Ações Judiciais)//(InLeiaquiscienciaDoencaistrabalho=1)
        End With

    End Sub
End Module
