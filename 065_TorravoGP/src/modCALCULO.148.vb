' Payroll-calculation helpers that query the company database through the shared recordset
' helpers. One deletes calculated financial-record rows through a temporary stored procedure
' inside a transaction. Others read absence history, job-movement rows and the absence-interval
' pay codes. Either loader fills the module-level locArrayVerbasIntervaloAfastamento, which
' VerificarVerbaIntervalosAfastamento then searches, so a loader must run before that lookup.
' Queries are built by concatenating parameters with month-first formatted dates.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.math
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' Deletes FichaFinanceiraCalculo rows of contracts listed in PTabela for competence PData,
    ''' with tpCalculo 10 and sqHabilitacao equal to PsqHabilitacao or 0. The filter that
    ''' funRetornaFiltroSQLPessoaRescComp returns for PtpCalculo is also applied, and the delete
    ''' runs under SERIALIZABLE isolation.
    ''' </summary>
    Public Sub DeletarFichaFinanceiraCalculo(PData, PtpCalculo, PsqHabilitacao, PTabela)
        Dim lSQL As String
        Dim NomeSTP As String

        ' The suffix is the timer value padded to six digits, so 45296 gives
        ' sp_DeletaFichaWork045296.
        NomeSTP = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        lSQL = "CREATE PROCEDURE sp_DeletaFicha" & NomeSTP
        lSQL = lSQL & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE "

        lSQL = lSQL & " Delete From FichaFinanceiraCalculo "
        lSQL = lSQL & (" Where exists (Select " & PTabela & ".cdMatricula from " & PTabela & "")
        lSQL = lSQL & ("       Where (" & PTabela & ".cdMatricula = FichaFinanceiraCalculo.cdMatricula")
        lSQL = lSQL & ("         and  " & PTabela & ".sqContrato = FichaFinanceiraCalculo.sqContrato)")

        lSQL = lSQL & " and ((dtCompetencia = '" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "')"
        lSQL = lSQL & ("   and (tpCalculo = 10 and (sqHabilitacao = " & PsqHabilitacao & " or sqHabilitacao = 0 ))))")

        ' The EXISTS clause is already closed here, so this filter applies to the outer delete.
        lSQL = lSQL & funRetornaFiltroSQLPessoaRescComp("FichaFinanceiraCalculo", PtpCalculo)

        ' Create, execute and drop share one transaction. If any step throws, the catch rolls back
        ' and shows the translated error with style 16 instead of propagating it.
        Try
            Call supBeginTrans()
            Call supCreateRecordset(lSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma)

            lSQL = "EXEC sp_DeletaFicha" & NomeSTP
            Call supCreateRecordset(lSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma)

            lSQL = "Drop Procedure sp_DeletaFicha" & NomeSTP
            Call supCreateRecordset(lSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpOpenForwardOnly, glbPlataforma)

            Call supCommitTrans()
        Catch
            supRollback()
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Each pass looks for a closed absence with the same reason that starts the day after
    ''' DataFinal, then moves DataFinal to that absence's end. For example, starting on the 10th
    ''' with absences from the 11th to the 20th and from the 21st to the 31st, it returns the 31st.
    ''' With no match, the input date is returned. A failed query exits before any result is
    ''' assigned.
    ''' </summary>
    Private Function BuscaDataFimAfastamentosContinuosNaPerdadoPeriodoFerias(parcdMatricula As Double,
                                                                             parsqContrato As Short,
                                                                             parDataInicioAfast As String,
                                                                             cdMotivoAfastamento As Int32) As String
        Dim vl As VBLibrary.DAORecordset
        Dim Continuar As Boolean = True
        Dim DataFinal As String = parDataInicioAfast

        Do
            If Not funConsultaSQLEx("Select top 1 dtInicioAfastamento , dtfimAfastamento from Historicoafastamento " &
               " Where cdMatricula = " & parcdMatricula & " And sqcontrato = " & parsqContrato &
               " And dtInicioAfastamento = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", 1, DataFinal), "mm/dd/YYYY", 0, 0) & "#" &
               " And CdMotivoAfastamento = " & cdMotivoAfastamento &
               " And not dtFimAfastamento is null ", 0, glbDatabaseEmpresaODBC, vl) Then Exit Function
            If Not vl.EOF Then
                DataFinal = vl("dtFimAfastamento").Value
            Else
                Continuar = False
            End If
        Loop While Continuar
        BuscaDataFimAfastamentosContinuosNaPerdadoPeriodoFerias = DataFinal
    End Function

    ''' <summary>
    ''' Returns True only when the first matching row has both cdEstruturaSalarial and
    ''' nrSequenciaFaixa above zero. A row matches when it starts or ends inside the
    ''' glcPeriodoDtRefDe–glcPeriodoDtRefAte period. Later rows are ignored, and no row or a failed
    ''' query leaves False.
    ''' </summary>
    Private Function VerificarMovtoContratoNoMes(PCdMatricula As Double, PSqContrato As Short) As Boolean
        VerificarMovtoContratoNoMes = False
        Dim tmovtos As VBLibrary.DAORecordset
        If supCreateRecordset(String.Format("SELECT cdEstruturaSalarial, nrSequenciaFaixa FROM MOVIMENTOFUNCAO
                            WHERE (MovimentoFuncao.cdMatricula = {0}
                            AND MovimentoFuncao.sqContrato = {1}) 
                            AND ((MovimentoFuncao.DtInicio BETWEEN '{2}' AND '{3}')   
                            OR (MovimentoFuncao.DtFim BETWEEN '{4}'AND '{5}'))", PCdMatricula, PSqContrato, VB6Methods.Format6(glcPeriodoDtRefDe, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glcPeriodoDtRefAte, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glcPeriodoDtRefDe, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glcPeriodoDtRefAte, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, tmovtos) = True Then
            If Not tmovtos.EOF Then
                If tmovtos("cdEstruturaSalarial").Value > 0 And tmovtos("nrSequenciaFaixa").Value > 0 Then
                    VerificarMovtoContratoNoMes = True
                Else
                    VerificarMovtoContratoNoMes = False
                End If
            End If
        End If

    End Function

#Region "Novo Calculo"

#Region "Verbas Ausencia Intervalo Afastamento"
    ''' <summary>
    ''' Reads from glbSnapShot, which supCreateRecordset fills when no recordset is passed. The
    ''' array is sized from RecordCount, so zero rows give an empty array, and a failed query keeps
    ''' the old contents.
    ''' </summary>
    Public Sub CarregaVerbasIntervalosAfastamento()
        Dim i As Integer
        If supCreateRecordset("SELECT cdVerbaHorasDia FROM MOTIVOAFASTAMENTOINTERVALO", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma) = True Then
            ReDim locArrayVerbasIntervaloAfastamento(glbSnapShot.RecordCount - 1)
            While (Not glbSnapShot.EOF)
                ' ReDim zeroes the array, so += just stores the code.
                locArrayVerbasIntervaloAfastamento(i) += glbSnapShot("cdVerbaHorasDia").Value
                i = i + 1
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same load as CarregaVerbasIntervalosAfastamento, but from the history table for the month
    ''' and year of pData. For example, a March date asks for nrMes = 3. pData must parse as a date
    ''' under the current culture.
    ''' </summary>
    Public Sub CarregaVerbasIntervalosAfastamentoRetroativo(pData As String)
        Dim lSQL As String
        Dim i As Integer
        lSQL = "SELECT cdVerbaHorasDia FROM MOTIVOAFASTAMENTOINTERVALO_HISTORICO"

        lSQL = lSQL & " where nrMes = " & Month(CType(pData, Date))
        lSQL = lSQL & " and nrAno = " & Year(CType(pData, Date))

        If supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma) = True Then
            ReDim locArrayVerbasIntervaloAfastamento(glbSnapShot.RecordCount - 1)
            While (Not glbSnapShot.EOF)
                locArrayVerbasIntervaloAfastamento(i) += glbSnapShot("cdVerbaHorasDia").Value
                i += 1
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()
        End If
    End Sub
    ''' <summary>
    ''' Linear search that returns True at the first match; an empty array returns False.
    ''' </summary>
    Private Function VerificarVerbaIntervalosAfastamento(PVerba As Integer, PArray() As Integer) As Boolean
        For Each v As Integer In PArray
            If v = PVerba Then
                VerificarVerbaIntervalosAfastamento = True
                Exit Function
            End If
        Next
        VerificarVerbaIntervalosAfastamento = False
    End Function


#End Region
#End Region

#Region " Variaveis Utiliza‡„o Geral "
    ''' <summary>
    ''' One financial-record line keyed by competence, calculation type, habilitação and pay code,
    ''' with integral and monthly values, quantities and hours.
    ''' </summary>
    Friend Structure typFichaFinanceira_Private
        Dim DtCompetencia As String
        Dim tpCalculo As Short
        Dim sqHabilitacao As Short
        Dim cdVerba As Short
        Dim inRetificacao As String
        Dim DtPagamento As String
        Dim vlComplemento As String
        Dim vlBaseCalculo As Double
        Dim vlIntegral As Double
        Dim vlMensal As Double
        Dim qtIntegral As Double
        Dim QtMensal As Double
        Dim InGerado As String
        Dim vlAuxiliar As Double
        Dim qtHorasIntegral As Double
        Dim qtHorasMensal As Double
        Dim InHabilitadoMovto As String
    End Structure
#End Region

End Module
