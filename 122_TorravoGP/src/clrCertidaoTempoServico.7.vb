' Holds the form-side logic of a screen that works with service periods in days, years and months.
' Form_Load fills the reference date with today and shares a selection object through glbRotinas,
' and the first Paint clears the form. Leave handlers check the age and time-range fields and fill
' the time ranges from a harmful-agent lookup. The day helpers count time on a 30-day-month,
' 365-day-year basis, and their results are turned into a Portuguese text or copied into the
' glfNrAnos, glfNrMeses and glfnrDias globals.
Imports System.Runtime.InteropServices
Imports SULibrary
Imports VBLibrary

Partial Public Class clrCertidaoTempoServico
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' One service period of a contract: its dates, its gross day count, the days that overlap
    ''' other periods and the net count, plus a flag for printing it on its own; VariantBool
    ''' marshals the flag as a COM VARIANT_BOOL (-1 for true, 0 for false).
    ''' </summary>
    Friend Structure typHistoricoTempo
        Dim cdMatricula As Integer
        Dim sqContrato As Short
        Dim nmOrgaoEmpresa As String
        Dim dtInicial As Date
        Dim dtFinal As Date
        Dim nrDiasBruto As Integer
        Dim nrDiasComcomitantes As Integer
        Dim nrDiasLiquido As Integer
        <MarshalAs(UnmanagedType.VariantBool)> Dim InImprimeSeparado As Boolean
    End Structure

    ''' <summary>
    ''' Form_Load hands this same instance to glbRotinas, so changes made through either reference
    ''' are seen by both.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim locMascara As String = ""
    Dim LocDtAdmissao As String = ""
    Dim locdtRescisao As String = ""
    Dim locDtRef As String = ""
    Dim LocVinculos As String = ""

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    '-------------------------UTILIZACAO INTERNA-------------------------

    Private Function funEstadoEmpresa() As String
        Dim rdsEstadoEmpresa As DAORecordset

        ' A single space is returned when the query fails or finds no row.
        funEstadoEmpresa = " "
        glbSQL = "SELECT  UnidadeFederacao.NmUf from"
        glbSQL = glbSQL + " Filial, UnidadeFederacao Where "
        glbSQL = glbSQL + " Filial.cdUF = UnidadeFederacao.cdUF AND "
        glbSQL = glbSQL + " Filial.cdPais = UnidadeFederacao.cdPais"

        ' Rows are read only when supCreateRecordset returns 0; the state name comes from the
        ' first Filial row joined to its federation unit on both country and state codes.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbPadrao, glbPlataforma, rdsEstadoEmpresa) = 0 Then
            If rdsEstadoEmpresa.EOF = False Then
                funEstadoEmpresa = rdsEstadoEmpresa!nmUf
            End If
            rdsEstadoEmpresa.Close()
        End If
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Form)

            If supAmbienteDesktop() Then
                With optTempContrato
                    VB6Support.FontChangeBold6(.Font, False)
                End With

                With optTempPessoa
                    VB6Support.FontChangeBold6(.Font, False)
                End With
            End If

            ' The selection object is shared before its date range is set to now.
            glbRotinas.DadosSelecaoFuncionario = dadosSelecaoFuncionario

            dadosSelecaoFuncionario.dtAte = Now
            dadosSelecaoFuncionario.dtDe = Now

            mskDtRefPeriodo.Text = VB6Methods.Format6(VB6Methods.CDate6(Now), "dd/mm/yyyy", 0, 0)
            locDtRef = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
            ' Resetting the flag makes the next Form_Paint clear the form once.
            locsupLimpaForm = 0

            Calendario_A0_GeraEscala(glbDtRef, 0, 0, "0", False, True)

            ' Both global rule flags start off each time the form loads.
            glbConsiderarRegraINSSCalculoTempoServico = False
            glbConsiderar28DiasFevereiroBisexto = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Paint()
        Try

            ' The flag makes the clearing run only on the first paint after a load, so later
            ' repaints keep what the user typed.
            If Not locsupLimpaForm Then
                supLimpaForm(Form)
                locsupLimpaForm = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

    End Sub


    Public Sub mskcdAgenteNocivo_Leave()
        Try

            If Not supValidaCampo(mskcdAgenteNocivo) Then Exit Sub

            ' Code 0 means no exposure, so the description is set and no table lookup or time fill
            ' is done.
            If Val(mskcdAgenteNocivo.Text) = 0 Then
                mskcdAgenteNocivo.Description = "Não Exposição a Agente nocivo"
                Exit Sub
            End If

            mskcdAgenteNocivo.Description = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "dsAgenteNocivo", "")

            ' An empty description means the code was not found; focus goes back to the field and
            ' the time fields stay unchanged.
            If mskcdAgenteNocivo.Description = "" Then
                supSMsgBox("Agente Nocivo não Cadastrado!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdAgenteNocivo)
                Exit Sub
            End If

            ' The male "from" and "to" fields both get the agent's male retirement years, and the
            ' female pair gets the female years.
            mskqtTempoDeMasc.Text = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "nrAnosAposentadoriaHomem", "")
            mskqtTempoAMasc.Text = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "nrAnosAposentadoriaHomem", "")

            mskqtTempoDeFem.Text = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "nrAnosAposentadoriaMulher", "")
            mskqtTempoAFem.Text = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "nrAnosAposentadoriaMulher", "")

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskIdadeFem_Leave()
        Try

            Call supValidaCampo(mskIdadeFem)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskIdadeMasc_Leave()
        Try

            Call supValidaCampo(mskIdadeMasc)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskqtTempoAFem_Leave()
        Try

            If Not supValidaCampo(mskqtTempoAFem) Then Exit Sub
            ' Val compares the bounds as numbers, so a blank field counts as 0.
            If Val(mskqtTempoDeFem.Text) > Val(mskqtTempoAFem.Text) Then
                Call supSMsgBox("Data De maior que Data Até ", vbExclamation + vbOKOnly)
                supVoltaCampo(mskqtTempoAFem)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskqtTempoAMasc_Leave()
        Try

            If Not supValidaCampo(mskqtTempoAMasc) Then Exit Sub
            ' Same check for the male pair, but focus is sent back to the lower-bound field.
            If Val(mskqtTempoDeMasc.Text) > Val(mskqtTempoAMasc.Text) Then
                Call supSMsgBox("Data De maior que Data Até ", vbExclamation + vbOKOnly)
                supVoltaCampo(mskqtTempoDeMasc)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskqtTempoDeFem_Leave()
        Try

            Call supValidaCampo(mskqtTempoDeFem)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskqtTempoDeMasc_Leave()
        Try

            Call supValidaCampo(mskqtTempoDeMasc)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Function funTrazMunicipio(ByVal PPais, ByVal PUF, ByVal PMunicipio) As String
        Dim rdsMunicipio As DAORecordset
        Dim lcsmunicipio As String = ""

        ' Val turns each key into a number, so text that is not numeric becomes 0 and the SQL
        ' holds only numbers; an empty string is returned when no row matches.
        glbSQL = "SELECT * FROM Municipio where CdPais = " & Val(PPais) & " and CdUf = " & Val(PUF) & " and cdMunicipio = " & Val(PMunicipio)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbPadrao, glbPlataforma, rdsMunicipio) = 0 Then
            If Not rdsMunicipio.EOF Then
                lcsmunicipio = rdsMunicipio!nmMunicipio
            End If
            rdsMunicipio.Close()
        End If
        Return lcsmunicipio
    End Function


    ''' <summary>
    ''' Counts inclusive days on a 360-day-month-year and 365-day-year basis. Example: 15/03/2020 to
    ''' 10/05/2021 borrows a month (days 40, month 4), then adds 1 for the start day (41), giving 26
    ''' days, 1 month and 1 year, which is 365+30+26 = 421.
    ''' </summary>
    Private Function GetDiasEntreDatasUsandoRegraINSS(ByVal DataInicial As String, ByVal DataFinal As String) As Short
        Dim Dia1 As Short
        Dim Dia2 As Short

        Dim Mes1 As Short
        Dim Mes2 As Short

        Dim Ano1 As Short
        Dim Ano2 As Short

        Dia1 = VB6Methods.Format6(DataInicial, "dd", 0, 0)
        Dia2 = VB6Methods.Format6(DataFinal, "dd", 0, 0)

        Mes1 = VB6Methods.Format6(DataInicial, "MM", 0, 0)
        Mes2 = VB6Methods.Format6(DataFinal, "MM", 0, 0)

        Ano1 = VB6Methods.Format6(DataInicial, "yyyy", 0, 0)
        Ano2 = VB6Methods.Format6(DataFinal, "yyyy", 0, 0)

        ' Borrowing works like subtraction by hand: a missing day costs one 30-day month, and a
        ' missing month costs one 12-month year.
        If Dia1 > Dia2 Then
            Dia2 = Dia2 + 30
            Mes2 = Mes2 - 1
        End If
        If Mes1 > Mes2 Then
            Mes2 = Mes2 + 12
            Ano2 = Ano2 - 1
        End If

        ' The February end-of-month cases pad the day up to a full 30-day month; any other end day
        ' from 1 to 30 adds one so that the start day is counted, and day 31 adds nothing.
        If VB6Methods.Format6(DataFinal, "MM", 0, 0) = "2" And VB6Methods.Format6(DataFinal, "dd", 0, 0) = "28" Then
            Dia2 = Dia2 + 3 'Acrescentar 3 dias para contar ao todo 30 dias
        ElseIf VB6Methods.Format6(DataFinal, "MM", 0, 0) = "2" And VB6Methods.Format6(DataFinal, "dd", 0, 0) = "29" Then
            Dia2 = Dia2 + 2 'Acrescentar 2 dias para contar ao todo 30 dias
        ElseIf VB6Methods.Format6(DataFinal, "dd", 0, 0) >= 1 And VB6Methods.Format6(DataFinal, "dd", 0, 0) <= 30 Then
            Dia2 = Dia2 + 1 'Acrescentar 1 dia para contar o dia de inicio da contagem (data de admissao)
        End If

        Dim NrDiasRet As Short
        Dim NrMesesRet As Short
        Dim NrAnosRet As Short
        Dim NrTotalDias As Short

        NrDiasRet = Dia2 - Dia1
        NrMesesRet = Mes2 - Mes1
        NrAnosRet = Ano2 - Ano1

        ' The result is a Short, so the total must stay under 32768 days, roughly 89 years.
        NrTotalDias = (365 * NrAnosRet) + (30 * NrMesesRet) + NrDiasRet

        Return NrTotalDias
    End Function

    ''' <summary>
    ''' Splits a day count into 365-day years and 30-day months. Example: 421 gives "1 ano, 1 mês e
    ''' 26 dias.". Years are left out when they are zero, but months and days are always written,
    ''' even when they are 0.
    ''' </summary>
    Private Function ConverteDiasParaStringTempoUsandoRegraINSS(ByVal NumeroDias As Short) As String
        Dim NrAnos As Short = 0
        Dim NrMeses As Short = 0
        Dim NrDias As Short = 0
        Dim Resp As String = ""

        If NumeroDias >= 365 Then
            NrAnos = NumeroDias \ 365
            NumeroDias = NumeroDias Mod 365
        End If

        If NumeroDias >= 30 Then
            NrMeses = NumeroDias \ 30
            NumeroDias = NumeroDias Mod 30
        End If

        NrDias = NumeroDias

        Dim Virgula As String
        Dim MMed As String

        If NrAnos > 0 Then
            Virgula = NrAnos
            MMed = " anos, "
            If NrAnos = 1 Then MMed = " ano, "
        Else
            Virgula = ""
            MMed = ""
        End If

        Resp = Resp & Virgula & MMed

        Dim NMed = " meses e "
        If NrMeses = 1 Then NMed = " mês e "
        Resp = Resp & NrMeses & NMed

        Dim DMed = " dias."
        If NrDias = 1 Then DMed = " dia."
        Resp = Resp & NrDias & DMed

        Return Resp
    End Function

    ''' <summary>
    ''' Does the same split as ConverteDiasParaStringTempoUsandoRegraINSS, but takes an Integer and
    ''' stores the parts in the glfNrAnos, glfNrMeses and glfnrDias globals instead of building
    ''' text.
    ''' </summary>
    Private Sub PopularGlobaisTempoTempoUsandoRegraINSS(ByVal NumeroDias As Integer)
        Dim NrAnos As Short = 0
        Dim NrMeses As Short = 0
        Dim NrDias As Integer = 0

        If NumeroDias >= 365 Then
            NrAnos = NumeroDias \ 365
            NumeroDias = NumeroDias Mod 365
        End If

        If NumeroDias >= 30 Then
            NrMeses = NumeroDias \ 30
            NumeroDias = NumeroDias Mod 30
        End If

        NrDias = NumeroDias

        glfNrAnos = NrAnos
        glfNrMeses = NrMeses
        glfnrDias = NrDias
    End Sub

    ''' <summary>
    ''' Checks only whether the year divides by 4; for example, 2024 gives True and 2023 gives
    ''' False.
    ''' </summary>
    Private Function AnoEhBissexto(ByVal Ano As Short) As Boolean
        AnoEhBissexto = (Ano Mod 4 = 0)
    End Function
End Class
