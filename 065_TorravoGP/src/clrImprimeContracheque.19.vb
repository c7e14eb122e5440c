' Helper routines for a payslip-printing controller, working through shared recordsets and
' class-level state. VerificaRecuperacao loads a saved query for cdRelatorio 96 and sets the
' classification order, calculation type and a single entry in cboSqCalculo. VerificaLiquido0
' later reads that entry back when it checks the cdVerba 1013 value. VerificaTipoImpressao moves
' the selection cursor on to the next employee and contract, and VerificaUltimoCcheque reports
' whether both verba tables have been used up. CalculaHorasMes turns a packed per-day schedule
' string into a 30-day figure for daytime hours.
Imports GP.Global
Imports GP.Calculo.modCalculo
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImprimeContracheque
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' VerificaRecuperacao writes inOrdemClass on this object from the saved query row.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim loccaminhoFigura As String = ""
    Dim locRetorno As String = ""
    Dim locLinhaAux As String = ""
    Dim locConteudoCampo As String = ""
    Dim locLinhaImpressao As String = ""
    Dim locidRetificacao As String = ""
    Dim LocSQL As String = ""
    Dim locProximaRetificacao As String = ""
    Dim LocDsSituacaoFun As String = ""
    Dim LocDsGrauInstru As String = ""
    Dim locPrimeiraMensagem As String = ""
    Dim locSegundaMensagem As String = ""
    Dim locTerceiraMensagem As String = ""
    Dim locQuartaMensagem As String = ""
    Dim locPrimeiroExtenso As String = ""
    Dim locSegundoExtenso As String = ""
    Dim locVlExtenso As String = ""
    Dim locExtenso As String = ""
    Dim LocCdLotacao As String = ""
    ''' <summary>
    ''' Holds the saved query text; it is left empty when there is no row, when the text contains "
    ''' Work", or when the audit of its Contracheque_Work table fails.
    ''' </summary>
    Dim locSqlCadastro As String = ""
    Dim LocMascara As String = ""
    Dim locTipoContraCheque As String = ""
    Dim locnmImpressoraPadrao As String = ""
    Dim LocSqlCampos As String = ""
    Dim LocVerbasEspecFrente As String = ""
    Dim LocVerbasEspecVerso As String = ""
    Dim LocEndereco As String = ""
    Dim LocCep As String = ""
    Dim LocBairro As String = ""
    Dim LocnmMunicipio As String = ""
    Dim locUF As String = ""
    Dim LocItemSelect As String = ""
    Dim LocnmProcedure As String = ""
    Dim LocSqlOrigem As String = ""
    Dim locVerbas As String = ""
    Dim locTabelaIndicador As String = ""
    ''' <summary>
    ''' Each of these arrays has eight elements, indexed 0 to 7.
    ''' </summary>
    Dim locMenorOcorrenciaFrente(7) As Short
    Dim locMenorOcorrenciaVerso(7) As Short

    ''' <summary>
    ''' Returns -1 when the first matching FichaFinanceira row has vlMensal = 0. Returns 0 when the
    ''' value is non-zero or no row matches.
    ''' </summary>
    Private Function VerificaLiquido0(ByVal PMatricula As Object, ByVal PContrato As Object) As Short
        VerificaLiquido0 = 0
        LocSQL = "SELECT * FROM FichaFinanceira"
        LocSQL = LocSQL & (" WHERE FichaFinanceira.cdMatricula = " & PMatricula)
        LocSQL = LocSQL & (" AND FichaFinanceira.SqContrato = " & PContrato)
        ' The competence date is written as mm/dd/yyyy between # marks, so the date literal keeps
        ' month-first order whatever the locale.
        LocSQL = LocSQL & " AND FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "#"
        LocSQL = LocSQL & " AND FichaFinanceira.tpCalculo = " & locTpCalculo
        ' For calculation type 3 the query leaves out the sqHabilitacao filter. For every other
        ' type it uses the number at the start of cboSqCalculo.Text, which VerificaRecuperacao may
        ' have set.
        If locTpCalculo <> 3 Then
            LocSQL = LocSQL & " AND FichaFinanceira.sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If
        LocSQL = LocSQL & " AND FichaFinanceira.inRetificacao = 'B'"
        LocSQL = LocSQL & " AND FichaFinanceira.cdVerba = 1013"

        ' glbSnapShot is a shared recordset, so it is closed here before another query can reuse
        ' it.
        If supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoSnapShot, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                If glbSnapShot.Item("vlMensal").Value = 0 Then
                    VerificaLiquido0 = -1
                End If
            End If
            glbSnapShot.Close()
        End If
    End Function

    Private Sub VerificaRecuperacao()
        Dim snpRecuperacao As DAORecordset
        Dim tabela As String

        tabela = ""

        ' Looks up the saved query for cdRelatorio 96; its row also supplies the classification,
        ' calculation type and sqHabilitacao.
        glbSQL = "SELECT * FROM SqlRecuperacao WHERE cdRelatorio = 96"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoSnapShot, glbPlataforma, snpRecuperacao) = True Then
            If snpRecuperacao.EOF Then
                locSqlCadastro = ""
            Else
                locSqlCadastro = snpRecuperacao.Item("sqlRecuperacao").Value
                ' " Work" is matched with a leading space, so "Contracheque_Work" on its own does
                ' not trigger this exit.
                If InStr(locSqlCadastro, " Work") > 0 Then
                    locSqlCadastro = ""
                    snpRecuperacao.Close()
                    Exit Sub
                End If
                If InStr(locSqlCadastro, "Contracheque_Work") > 0 Then
                    ' Cuts the table name from "Contracheque_Work" up to the first dot. For
                    ' example, "Contracheque_Work7.cdMatricula" gives "Contracheque_Work7".
                    tabela = Mid(locSqlCadastro, InStr(locSqlCadastro, "Contracheque_Work"))
                    tabela = Mid(tabela, 1, InStr(tabela, ".") - 1)
                    If Not AuditaBaseDados("GP", tabela, "", " ", 0) Then
                        locSqlCadastro = ""
                        snpRecuperacao.Close()
                        Exit Sub
                    End If
                End If
                dadosSelecaoFuncionario.inOrdemClass.Value = snpRecuperacao.Item("idClassificacao").Value
                locTpCalculo = snpRecuperacao.Item("cdTipoCalculo").Value
                ' The combo is reduced to the single saved sqHabilitacao and that item is
                ' selected, so VerificaLiquido0 filters on it.
                cboSqCalculo.Clear()
                cboSqCalculo.AddItem(snpRecuperacao.Item("sqHabilitacao").Value, -1)
                cboSqCalculo.ListIndex = 0
            End If
            snpRecuperacao.Close()
        End If
    End Sub

    ''' <summary>
    ''' Expects snpSelecao to sit on a row of the current employee, with rows grouped by cdMatricula
    ''' and sqContrato. The loop skips the rest of that group and stops on the first row of a
    ''' different employee or contract.
    ''' </summary>
    Private Sub VerificaTipoImpressao()
        snpSelecao.MoveNext()
        Do Until snpSelecao.EOF
            If Not (snpSelecao.Item("cdMatricula").Value = locMatricula And snpSelecao.Item("sqContrato").Value = locSqcontrato) Then Exit Do
            snpSelecao.MoveNext()
        Loop
        If Not snpSelecao.EOF Then
            locMatricula = snpSelecao.Item("cdMatricula").Value
            locSqcontrato = snpSelecao.Item("sqContrato").Value
            ' The lotação is taken from snpFuncionario, not snpSelecao. The bookmark copy lets the
            ' caller return to the new position.
            LocCdLotacao = snpFuncionario.Item("cdLotacao").Value
            locBookMark = VB6Support.CloneArray6(Of Byte)(snpSelecao.Bookmark, False)
            LocNrViasImpressas = 0
        Else
            LocNrViasImpressas = 0
        End If
    End Sub

    Private Sub VerificaUltimoCcheque()
        ' -1 only when both indexes have passed the upper bounds of TabDesconto and TabProvvant,
        ' meaning no deduction or earning is left to print.
        If locPDVerba > VB6ArrayMethods.UBound6(TabDesconto, 1) And locPXVerba > VB6ArrayMethods.UBound6(TabProvvant, 1) Then
            locUltimoCcheque = -1
        Else
            locUltimoCcheque = 0
        End If
    End Sub

    ''' <summary>
    ''' PConteudo holds one 33-character record per day: 1 situation letter, 4 characters of
    ''' schedule code, then four 7-character hour fields. Day k starts at position 33k-32, so day 2
    ''' covers positions 34 to 66 and stores its values at index 1.
    ''' </summary>
    Private Function CalculaHorasMes(ByVal PConteudo, ByVal PDias) As String
        Dim EscalaCorreta(PDias) As typEscala
        Dim controle As Short
        Dim tNoturnas As Decimal
        Dim tDiurnas As Decimal
        Dim tDiurnasExcede As Decimal
        Dim tNoturnasExcede As Decimal
        Dim totdDias As Short

        For controle = 1 To PDias
            ' Days past the end of PConteudo give an empty Mid result and are skipped.
            If Mid(PConteudo, controle * 33 - 32, 33) <> "" Then
                Select Case Mid(PConteudo, controle * 33 - 32, 1)
                    Case "T"
                        EscalaCorreta(controle - 1).cdSituacao = "Trabalhado"
                    Case "R"
                        EscalaCorreta(controle - 1).cdSituacao = "Repouso"
                    Case "C"
                        EscalaCorreta(controle - 1).cdSituacao = "Compensado"
                    Case "N"
                        EscalaCorreta(controle - 1).cdSituacao = "Não Trabalhado"
                    Case Else
                        EscalaCorreta(controle - 1).cdSituacao = ""
                End Select
                EscalaCorreta(controle - 1).cdHorario = VB6Methods.Format6(Mid(PConteudo, controle * 33 - 31, 4), "0", 0, 0)
                EscalaCorreta(controle - 1).nrHorasDiurnas = VB6Methods.Format6(Mid(PConteudo, controle * 33 - 27, 7), "0.0000", 0, 0)
                EscalaCorreta(controle - 1).nrHorasNoturnas = VB6Methods.Format6(Mid(PConteudo, controle * 33 - 20, 7), "0.0000", 0, 0)
                EscalaCorreta(controle - 1).nrHorasDiurnasExcede = VB6Methods.Format6(Mid(PConteudo, controle * 33 - 13, 7), "0.0000", 0, 0)
                EscalaCorreta(controle - 1).nrhorasNoturnasExcede = VB6Methods.Format6(Mid(PConteudo, controle * 33 - 6, 7), "0.0000", 0, 0)
            End If
        Next
        totdDias = 0
        tDiurnas = 0
        For controle = 0 To PDias - 1
            ' Rest days and days with blank daytime hours are left out of both the sums and the
            ' day count.
            If EscalaCorreta(controle).cdSituacao <> "Repouso" AndAlso Trim(EscalaCorreta(controle).nrHorasDiurnas) <> "" Then
                tDiurnas = tDiurnas + EscalaCorreta(controle).nrHorasDiurnas
                tNoturnas = tNoturnas + EscalaCorreta(controle).nrHorasNoturnas
                tDiurnasExcede = tDiurnasExcede + EscalaCorreta(controle).nrHorasDiurnasExcede
                tNoturnasExcede = tNoturnasExcede + EscalaCorreta(controle).nrhorasNoturnasExcede
                totdDias = totdDias + 1
            End If
        Next
        ' With no daytime hours, the divisor becomes 30 and the result comes out as 0.
        If tDiurnas = 0 Then
            totdDias = 30
            tDiurnas = 0
        End If
        If totdDias Then
            ' The average daytime hours per counted day are scaled to 30 days. For example, 176
            ' hours over 22 days gives 176 / 22 * 30 = 240.
            CalculaHorasMes = (tDiurnas / totdDias) * 30
        End If
    End Function

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Friend Structure OcorrenciaCC
        Dim cdTipo As Short
        Dim cdCampo As Short
        Dim nrOcorrencia As Short
        Dim inImprimeDescricao As Short
    End Structure

    Friend Structure typFuncionario
        Dim cdMatricula As Integer
        Dim sqContrato As Short
        Dim cdLotacao As String
        Dim nrSequencia As Short
        Dim nrSequenciaPorLotacao As Short
        Dim nrContracheques As Short
        Dim nrImpressoFrente As Short
        Dim nrImpressoVerso As Short
    End Structure

    Friend Structure typPosicaoCampoFrenteVerso
        Dim nmTabela As String
        Dim nrCampoBoletim As Short
        Dim nrChaveEstrangeira As Short
        Dim dsCamposSql As String
        Dim dsArgumento As String
        Dim nrLinha As Short
        Dim nrColuna As Short
        Dim dsLabelRelatorio As String
        Dim dsIdentificacaoCampo As String
        Dim dsConteudoInformado As String
        Dim inImprimeDescricao As Short
        Dim inMascaraCampo As String
        Dim vlTamanhoCampo As Short
        Dim vlDecimaisCampo As Short
        Dim tpCampo As String
        Dim idConsistencia As String
        Dim idRepeticao As String
        Dim nrRepeticoes As Short
        Dim nrOcorrencia As Short
        Dim cdVerbaEspecifica As Short
        Dim cdTipoVerba As Short
        Dim dsCaracterInutil As String
        Dim idUltimoCcheque As String
        Dim inAlinhamento As String
        Dim inTotaliza As Short
        Dim dsNiveisFaixaSalarial As String
        Dim cdIndicador As Short
    End Structure

End Class
