' Validates and supports the vacation concession screen. It checks each row of the
' GlbProgramacaoFerias grid against the other rows and against concessions already saved in
' PERIODOCONCESSAO. It also loads the employee record into sncFuncionario, recalculates the
' vacation balance, and checks payment dates against the reference date glbDtRef. The methods
' share glbDtRef, the grid array, the sncFuncionario recordset and form fields such as
' mskNrPeriodo, mskSqContrato and LoccdMatricula. AtualizarPeriodoFerias can reload the employee
' before recalculating, so the balance reflects the current record.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.FuncoesRegionaisCUSTOM

Imports SULibrary.GrupoBinding
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports VBLibrary.VBRUN
Imports System.Windows.Forms

Partial Public Class clrConcessaoFerias
    Inherits SULibrary.SUControlador

    Dim dadosSelecaoFuncionario As New Seleciona
    Dim LoccdTipoFerias As String = ""
    Dim locRetorno As String = ""
    Dim LocDtFimAnterior As String = ""
    Dim LocDtInicioAnterior As String = ""
    Dim LocDtInicioPeriodoAquisitivo As String = ""
    Dim locSQL As String = ""
    ''' <summary>
    ''' Employee registration kept as text. ObterSncFuncionario parses it as Long before querying,
    ''' so an empty or non-numeric value makes that load fail.
    ''' </summary>
    Dim LoccdMatricula As String = ""
    Dim locdtInterrupcao As String = ""
    Public glfVinculoEmpregaticio As String = ""


    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns True when this row would crowd a month with concessions. For the start month, that
    ''' means more than two other grid rows plus saved concessions touching it. For the end month,
    ''' it means more than one other grid row, or more than two once saved concessions are added. A
    ''' failed query or an unreadable period number also returns True, so errors block the row
    ''' instead of passing it.
    ''' </summary>
    Private Function ExisteMaisDeDuasConcessoesNoMesmoMes(parMatricula As Long, parContrato As Short, parRow As Short) As Boolean


        'Objetivo: Identificar se existem duas concessões que iniciaram no mesmo mês

        'Declaração de variáveis
        Dim i As Integer
        Dim locQdCncsSaldo As Short
        Dim locQdCncsSaldoFim As Short
        Dim rdoCriteria As DAORecordset
        'Para verificar se tem menos de 60 dias de diferença
        'esta informação vira do grid
        Dim locDtIniVerba As Date
        Dim locDtSalario As Date
        Dim locNrPeriodo As Long

        'Verificar se está dentro do Grid
        If parRow > UBound6(GlbProgramacaoFerias, 1) Then
            ExisteMaisDeDuasConcessoesNoMesmoMes = False
            Exit Function
        End If

        'Verificar se o período foi preenchido no grid
        If Not IsDate6(GlbProgramacaoFerias(parRow).dtInicioConcessao) Then
            ExisteMaisDeDuasConcessoesNoMesmoMes = False
            Exit Function
        End If

        ' An unset payment or payroll date keeps the Date default, which is far in the past, so it
        ' fails the two-month window test below.
        If IsDate(GlbProgramacaoFerias(parRow).DtPagamento) Then
            locDtIniVerba = GlbProgramacaoFerias(parRow).DtPagamento
        End If
        If IsDate(GlbProgramacaoFerias(parRow).DtPgtoFolha) Then
            locDtSalario = GlbProgramacaoFerias(parRow).DtPgtoFolha
        End If

        'Não deve verificar se a data de inicio da concessão é maior que 60 dias. Este teste é feito no calculo

        If Not locDtIniVerba >= DateAdd("M", -2, CDate(glbDtRef)) And Not locDtSalario >= DateAdd("M", -2, CDate(glbDtRef)) Then
            ExisteMaisDeDuasConcessoesNoMesmoMes = False
            Exit Function
        End If

        'Verificar se existem concessões iniciadas ou finalizadas no mesmo mês do inicio

        locQdCncsSaldo = 0
        ' Counts each other row once. It counts by start month if that matches this row's start
        ' month; otherwise it counts by end month if that matches. Rows without a valid start date
        ' are ignored.
        For i = 1 To UBound6(GlbProgramacaoFerias, 1)
            'Verificar se o período foi preenchido no grid
            If i <> parRow Then
                If IsDate6(GlbProgramacaoFerias(i).dtInicioConcessao) Then
                    'Verificar se estão no mesmo mês
                    If Format6(GlbProgramacaoFerias(parRow).dtInicioConcessao, "YYYYMM") = Format6(GlbProgramacaoFerias(i).dtInicioConcessao, "YYYYMM") Then
                        locQdCncsSaldo = locQdCncsSaldo + 1
                    ElseIf IsDate6(GlbProgramacaoFerias(i).DtFimConcessao) Then
                        If Format6(GlbProgramacaoFerias(parRow).dtInicioConcessao, "YYYYMM") = Format6(GlbProgramacaoFerias(i).DtFimConcessao, "YYYYMM") Then
                            locQdCncsSaldo = locQdCncsSaldo + 1
                        End If
                    End If
                End If
            End If
        Next

        If locQdCncsSaldo > 2 Then
            ExisteMaisDeDuasConcessoesNoMesmoMes = True
            Exit Function
        End If

        'Verificar as concessões já gravadas no mesmo mês do inicio
        If Not Long.TryParse(mskNrPeriodo.Text, locNrPeriodo) Then
            ExisteMaisDeDuasConcessoesNoMesmoMes = True
            Exit Function
        End If

        ' Looks for saved concessions of the same registration and contract, excluding this
        ' period's sqHabilitacaoFicha. It keeps those that start or end in this row's start month,
        ' have more than zero days granted and are not in situation 'F'. Months are compared as
        ' yyyyMM text.
        If Not supConsultaSQL("Select P.CdMatricula, P.sqContrato, P.inTemDoisPeriodos, P.NrPeriodo, P.sqHabilitacaoFicha, " & _
                               " DtInicioConcessao, DtFimConcessao " & _
                               " From PERIODOCONCESSAO P" & _
                               " Where P.CdMatricula = " & CStr(parMatricula) & _
                               " And P.SqContrato = " & CStr(parContrato) & _
                               " And P.sqHabilitacaoFicha <> " & CStr(locNrPeriodo) & _
                               " And ('" & Format6(GlbProgramacaoFerias(parRow).dtInicioConcessao, "yyyymm") & "' = FORMAT(DtInicioConcessao,'yyyyMM')" & _
                               "  Or  '" & Format6(GlbProgramacaoFerias(parRow).dtInicioConcessao, "yyyymm") & "' = FORMAT(DtFimConcessao,'yyyyMM'))" & _
                               " And NrDiasConcedidasPeriodo > 0 And InSituacaoConcessao <> 'F' ", _
                               512, glbDatabaseEmpresaODBC, rdoCriteria) Then

            ExisteMaisDeDuasConcessoesNoMesmoMes = True
            Exit Function
        End If

        If Not rdoCriteria.EOF Then
            ' Saved matches are added to the grid count, so the limit of two applies to both
            ' sources together.
            locQdCncsSaldo = locQdCncsSaldo + rdoCriteria.RecordCount
        End If
        ' Closed before rdoCriteria is reused by the end-month query.
        rdoCriteria.Close()
        If locQdCncsSaldo > 2 Then
            ExisteMaisDeDuasConcessoesNoMesmoMes = True
            Exit Function
        End If

        'Verificar se o período com fim no mesmo mês do inicio também está Ok

        If Not IsDate6(GlbProgramacaoFerias(parRow).DtFimConcessao) Then
            ExisteMaisDeDuasConcessoesNoMesmoMes = False
            Exit Function
        End If

        locQdCncsSaldoFim = 0
        For i = 1 To UBound6(GlbProgramacaoFerias, 1)
            'Verificar se o período foi preenchido no grid
            If i <> parRow Then
                If IsDate6(GlbProgramacaoFerias(i).dtInicioConcessao) Then
                    'Verificar se estão no mesmo mês da data final da concessão
                    If Format6(GlbProgramacaoFerias(parRow).DtFimConcessao, "YYYYMM") = Format6(GlbProgramacaoFerias(i).dtInicioConcessao, "YYYYMM") Then
                        locQdCncsSaldoFim = locQdCncsSaldoFim + 1
                    ElseIf IsDate6(GlbProgramacaoFerias(i).DtFimConcessao) Then
                        If Format6(GlbProgramacaoFerias(parRow).DtFimConcessao, "YYYYMM") = Format6(GlbProgramacaoFerias(i).DtFimConcessao, "YYYYMM") Then
                            locQdCncsSaldoFim = locQdCncsSaldoFim + 1
                        End If
                    End If
                End If
            End If
        Next

        ' The grid-only threshold for the end month is one, while the combined threshold after the
        ' query is two. Two other grid rows touching the end month therefore return True without
        ' querying the database.
        If locQdCncsSaldoFim > 1 Then
            ExisteMaisDeDuasConcessoesNoMesmoMes = True
            Exit Function
        End If

        'Verificar as concessões já gravadas no mesmo mês do fim
        If Not supConsultaSQL("Select P.CdMatricula, P.sqContrato, P.inTemDoisPeriodos, P.NrPeriodo, P.sqHabilitacaoFicha, " & _
                               " DtInicioConcessao, DtFimConcessao " & _
                               " From PERIODOCONCESSAO P" & _
                               " Where P.CdMatricula = " & CStr(parMatricula) & _
                               " And P.SqContrato = " & CStr(parContrato) & _
                               " And P.sqHabilitacaoFicha <> " & CStr(locNrPeriodo) & _
                               " And ('" & Format6(GlbProgramacaoFerias(parRow).DtFimConcessao, "yyyymm") & "' = FORMAT(DtInicioConcessao,'yyyyMM')" & _
                               "  Or  '" & Format6(GlbProgramacaoFerias(parRow).DtFimConcessao, "yyyymm") & "' = FORMAT(DtFimConcessao,'yyyyMM'))" & _
                               " And NrDiasConcedidasPeriodo > 0 And InSituacaoConcessao <> 'F' ", _
                               512, glbDatabaseEmpresaODBC, rdoCriteria) Then
            ExisteMaisDeDuasConcessoesNoMesmoMes = True
            Exit Function
        End If

        If Not rdoCriteria.EOF Then
            locQdCncsSaldoFim = locQdCncsSaldoFim + rdoCriteria.RecordCount
        End If
        rdoCriteria.Close()
        If locQdCncsSaldoFim > 2 Then
            ExisteMaisDeDuasConcessoesNoMesmoMes = True
            Exit Function
        End If

        ' Reached only when both the start-month and end-month checks stayed within their limits.
        ExisteMaisDeDuasConcessoesNoMesmoMes = False

    End Function

    ''' <summary>
    ''' Reopens the data whenever the period field takes focus, so later reads use fresh records.
    ''' </summary>
    Public Sub mskNrPeriodo_GotFocus()
        ReabreArquivo()
    End Sub
    ''' <summary>
    ''' Steps run in a fixed order: optionally reload sncFuncionario, optionally set glcDataCalculo
    ''' to glbDtRef, then call AtualizaPeriodoFerias. That call uses the recordset and calculation
    ''' date prepared here.
    ''' </summary>
    Private Sub AtualizarPeriodoFerias(cdMatricula As Integer, sqContrato As Integer, consultarFuncionario As Boolean, preencherDataCalculo As Boolean)

        'objetivo: Atualizar o Calculo do saldo de férias com todas concessões feitas até o momento
        '        : e retornar o valor do saldo de ferias

        If consultarFuncionario Then
            CriarRecordSetsncFuncionario(cdMatricula, sqContrato)
        End If

        'apenas para uso na sub :AtualizaPeriodoFerias
        If preencherDataCalculo Then
            glcDataCalculo = glbDtRef
        End If


        AtualizaPeriodoFerias(cdMatricula, sqContrato)

    End Sub
    Private Sub CriarRecordSetsncFuncionario(cdMatricula As Integer, sqContrato As Integer)

        Dim sqlFuncionario As String

        ' Multi-line interpolated SQL with the registration and contract inserted as numbers.
        sqlFuncionario = String.Format("select
                    cdMatricula, Sqcontrato,
                    cdFilial, cdEscalaTrabalho,
                    dtRescisao, cdTipoFerias,
                    DtUltPerFerGoz, dtAdmissao,    
                    NrPeriodo, cdVinculoEmpregaticio
                From Funcionario
                where cdMatricula = {0} and SqContrato = {1}", cdMatricula, sqContrato)


        'finalizar a abertura de recordset do funcionario
        If Not supCreateRecordset(sqlFuncionario, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.recordsetTableType, glbPlataforma, sncFuncionario) Then
            ' Raises the ODBC error message instead of returning, so the recalculation never runs
            ' on a missing or stale employee record.
            Throw New System.Exception(glbMensagemErroODBC)
        End If

    End Sub

    ''' <summary>
    ''' Returns False only when the programmed days exceed the balance and the acquisition period
    ''' ends in a month already reached by the reference date. For example, with a balance of 10 and
    ''' 15 days programmed, a period ending in the reference month fails, but one ending a month
    ''' later passes.
    ''' </summary>
    Private Function ValidarSaldoFeriasPeriodoAquisitivo(saldoFeriasObjeto As Decimal, dataFimPeriodo As DateTime, diasProgramados As Decimal) As Boolean

        Dim dataCalculoAtual = CType(glbDtRef, Date)
        Dim saldoFerias As Decimal = If(Not IsNothing(saldoFeriasObjeto), saldoFeriasObjeto, Decimal.Zero)
        Dim dtFimPeriodoAquisitivo As Date = If(IsDate(dataFimPeriodo), dataFimPeriodo, Nothing)
        ' Truncates to the first of the month, so any end date inside the reference month counts
        ' as reached.
        dtFimPeriodoAquisitivo = CDate(New DateTime(dtFimPeriodoAquisitivo.Year, dtFimPeriodoAquisitivo.Month, 1))
        Dim concessaoNoMesApuracao As Boolean = dtFimPeriodoAquisitivo <= dataCalculoAtual

        Return Not (diasProgramados > saldoFerias And concessaoNoMesApuracao)

    End Function


    ''' <summary>
    ''' The payment date must lie between glbDtRef and the concession start, both bounds inclusive.
    ''' For example, with the reference on day 1 and the start on day 10, a payment on day 5 passes,
    ''' while day 12 or a day before the reference fails.
    ''' </summary>
    Public Function ValidarDataDePagamento(pagamento As String, inicioConcessao As String) As Boolean

        Dim dtPagamento As Date
        Dim dtInicioConcessao As Date
        Dim dtApuracaoFinanceira As Date

        dtPagamento = StringExtensions.ConverterParaData(pagamento, False)
        dtInicioConcessao = StringExtensions.ConverterParaData(inicioConcessao, True)
        dtApuracaoFinanceira = StringExtensions.ConverterParaData(glbDtRef, False)

        If dtPagamento < dtApuracaoFinanceira Then
            Return False
        End If

        If dtPagamento > dtInicioConcessao Then
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Strict comparison, so equal dates return False.
    ''' </summary>
    Public Function VerificarDataMenor(primeiraData As Date, segundaData As Date) As Boolean

        If CDate6(primeiraData) < CDate6(segundaData) Then

            Return True
        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Loads the employee from LoccdMatricula and mskSqContrato into sncFuncionario.
    ''' </summary>
    Private Sub ObterSncFuncionario()

        Dim locMatricula As Long
        Dim locContrato As Long

        ' If either number fails to parse or the query fails, the code resets the cursor and
        ' re-enables navigation. It then shows the missing-registration message and returns focus
        ' to txtCdMatricula.
        If Not Long.TryParse(LoccdMatricula, locMatricula) OrElse Not Long.TryParse(mskSqContrato.Text, locContrato) OrElse
           Not funCreateRecordsetEx("select cdMatricula, Sqcontrato, cdFilial, cdEscalaTrabalho, dtRescisao, cdTipoFerias, DtUltPerFerGoz, 
                              dtAdmissao, dtRescisao, NrPeriodo, cdVinculoEmpregaticio   
                              From Funcionario 
                              where cdMatricula = " & CStr(locMatricula) & " 
                              and SqContrato = " & CStr(locContrato), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.recordsetTableType, glbPlataforma, sncFuncionario) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            HabilitarDesabilitarNavegacao(True)
            supSMsgBox("Falta informar a matrícula com dígito.", MsgBoxStyle.Exclamation)
            supVoltaCampo(txtCdMatricula)

            supSelecionaCampo(txtCdMatricula)
            Exit Sub
        End If
    End Sub

End Class
