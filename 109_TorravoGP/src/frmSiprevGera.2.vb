' Helper routines for the frmSiprevGera form that translate the company's internal codes into
' Siprev codes, count leave and absence days in a period, and add up an employee's payroll values.
' Each query is built in the shared glbSQL and run through supCreateRecordset, and the lookups
' return an empty string or -1 when the query fails or finds no row. BuscaValorFicha and
' BuscaInstalacao13 read and write form-level state (snpWork, locSqlFicha, Array9 to Array14,
' locvalor9 to locvalor16, LocNaoTransita13Folha) through glbSnapShot, so snpWork must already be
' on the employee's row. BuscaOrgao depends on LocInQuebra and LocMascara being set beforehand.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Friend Class frmSiprevGera
    Inherits frmBase

#Region "declaration"

#End Region
#Region "functions"

    ''' <summary>
    ''' Returns three day counts for PDataI to PDataF through the ByRef parameters. Leaves whose
    ''' reason has the chosen flag set to 'N' go to NrDiasAfastamento. Leaves whose reason has it
    ''' set to 'S' go to nrDiasPerdeAfastamento. Absences from MovimentoFrequencia with the flag 'S'
    ''' go to nrDiasPerdeAusencia. Each record is first clipped to the period and then counted by
    ''' BuscaDiasFaltaAfast.
    ''' </summary>
    Private Sub BuscaDias(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PDataI As String, ByVal PDataF As String, ByVal PIndicador As Short, ByRef NrDiasAfastamento As Short, ByRef nrDiasPerdeAfastamento As Short, ByRef nrDiasPerdeAusencia As Short)

        ' -----------------------------------------------------------------------------------------------
        ' FUNÇÃO....:BuscaDias()
        ' OBJETIVO..:Contar os dias de afastamento e de ausência do funcionário no período
        ' PARAMETROS:PMatricula, PContrato, PDataI, PDataF, PIndicador
        ' RETORNO...:Nenhum
        ' -----------------------------------------------------------------------------------------------

        Dim Linha As DAORecordset
        ' Running totals start at 0 and are copied to the Short outputs only at the end.
        Dim NrDias1 As Integer
        Dim NrDias2 As Integer
        Dim NrDias3 As Integer
        Dim InPerdePeriodo As String = ""
        Dim DataFimAfast1 As String
        Dim DataFimAfast2 As String
        Dim LocInFeriado As Short
        Dim LocMascara As Short
        Dim LocSeqEscala As Short
        Dim LocExibeQuebra As String

        ' PIndicador picks the flag column to test: 1 vale-transporte, 2 tempo de serviço, 3
        ' férias, 4 13º salário, 5 adiantamento. The column name is pasted into all three queries,
        ' and no case matches outside 1 to 5.
        Select Case PIndicador
            Case 1
                InPerdePeriodo = "InPerdeValeTransporte"
            Case 2
                InPerdePeriodo = "InPerdeTempoServico"
            Case 3
                InPerdePeriodo = "InPerdeFerias"
            Case 4
                InPerdePeriodo = "InPerde13Sal"
            Case 5
                InPerdePeriodo = "InPerdeAdiantamento"
        End Select

        DataFimAfast1 = ""
        DataFimAfast2 = ""

        ' This local LocMascara hides the form-level one used by BuscaOrgao. Here it first holds
        ' the employee's cdFilial, which is passed to BuscaInstalacaoFeriado and later to
        ' BuscaDiasFaltaAfast.
        LocMascara = Val(BuscaInformacaoFuncionario(CStr(PMatricula), CStr(PContrato), "cdFilial"))

        LocSeqEscala = Val(BuscaInformacaoFuncionario(CStr(PMatricula), CStr(PContrato), "cdEscalaTrabalho"))

        ' BuscaInstalacaoFeriado answers as "text@flag". A flag of "0" replaces the branch with 0
        ' for the day counts, and the text before the "@" is kept in LocExibeQuebra. Example:
        ' "ABC@0" gives InStr 4, the flag Mid from position 5 = "0", so LocMascara becomes 0 and
        ' LocExibeQuebra becomes "ABC".
        LocExibeQuebra = BuscaInstalacaoFeriado(CStr(PMatricula), CStr(PContrato), CStr(LocMascara))

        If Mid(LocExibeQuebra, InStr(LocExibeQuebra, "@") + 1) = "0" Then
            LocMascara = 0
        End If

        LocExibeQuebra = Mid(LocExibeQuebra, 1, InStr(LocExibeQuebra, "@") - 1)

        ' Selects this employee's leaves that touch the period: start inside it, end inside it, no
        ' end date and a start on or before PDataF, or an end after PDataF and a start on or
        ' before it. The last case also catches leaves that cover the whole period. Dates go in as
        ' #mm/dd/yyyy# literals, and only reasons with the flag 'N' are read.
        glbSQL = "Select HistoricoAfastamento.* From HistoricoAfastamento,MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " Where (HistoricoAfastamento.CdMatricula=" & PMatricula
        glbSQL = glbSQL & "    and HistoricoAfastamento.SqContrato=" & PContrato & ")"
        glbSQL = glbSQL & " and ((HistoricoAfastamento.DtInicioAfastamento Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento is null"
        glbSQL = glbSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento >  #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamento.CdMotivoAfastamento"
        glbSQL = glbSQL & "   and MotivoAfastamentoIntervalo. " & InPerdePeriodo & " = 'N')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma, Linha) Then Exit Sub

        While Not Linha.EOF

            ' Each leave is clipped to the period. The start is raised to PDataI, and the end is
            ' lowered to PDataF, or set to PDataF when there is no end date. Dates are compared as
            ' yyyy/mm/dd text so string order matches date order. Example: a leave from 10/01 to
            ' 20/02 in a 01/02 to 28/02 period is counted from 01/02 to 20/02.
            DataFimAfast1 = Linha("dtInicioAfastamento").Value

            If Format6(Linha("dtInicioAfastamento").Value, "yyyy/mm/dd", 0, 0) < Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
                DataFimAfast1 = PDataI
            End If

            If Not IsDate6(Linha("dtFimAfastamento").Value) Then
                DataFimAfast2 = PDataF
            Else
                If Format6(Linha("dtFimAfastamento").Value, "yyyy/mm/dd", 0, 0) > Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
                    DataFimAfast2 = PDataF
                Else
                    DataFimAfast2 = Linha("dtFimAfastamento").Value
                End If
            End If

            ' Leaves are counted with mode argument 6, and the clipped absences below use 7.
            NrDias1 = NrDias1 + BuscaDiasFaltaAfast(DataFimAfast1, DataFimAfast2, LocMascara, LocSeqEscala, 6, LocExibeQuebra)
            Linha.MoveNext()
        End While

        Linha.Close()

        ' Same overlap query and clipping as above, but for reasons flagged 'S', which lose the
        ' chosen period; the total goes to NrDias2.
        glbSQL = "Select HistoricoAfastamento.* From HistoricoAfastamento,MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " Where (HistoricoAfastamento.CdMatricula=" & PMatricula
        glbSQL = glbSQL & "    and HistoricoAfastamento.SqContrato=" & PContrato & ")"
        glbSQL = glbSQL & " and ((HistoricoAfastamento.DtInicioAfastamento Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento is null"
        glbSQL = glbSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento >  #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamento.CdMotivoAfastamento"
        glbSQL = glbSQL & "   and  MotivoAfastamentoIntervalo." & InPerdePeriodo & " = 'S')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma, Linha) Then Exit Sub

        While Not Linha.EOF
            DataFimAfast1 = Linha("dtInicioAfastamento").Value

            If Format6(Linha("dtInicioAfastamento").Value, "yyyy/mm/dd", 0, 0) < Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
                DataFimAfast1 = PDataI
            End If

            If Not IsDate6(Linha("dtFimAfastamento").Value) Then
                DataFimAfast2 = PDataF
            Else
                If Format6(Linha("dtFimAfastamento").Value, "yyyy/mm/dd", 0, 0) > Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
                    DataFimAfast2 = PDataF
                Else
                    DataFimAfast2 = Linha("dtFimAfastamento").Value
                End If
            End If

            NrDias2 = NrDias2 + BuscaDiasFaltaAfast(DataFimAfast1, DataFimAfast2, LocMascara, LocSeqEscala, 6, LocExibeQuebra)

            Linha.MoveNext()
        End While

        Linha.Close()

        ' Absences are read only when their start or end falls inside the period and cdAusencia is
        ' greater than 0. The flag column is given without a table name here.
        glbSQL = "Select MovimentoFrequencia.* From MovimentoFrequencia, Ausencia "
        glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula =" & PMatricula
        glbSQL = glbSQL & "    and MovimentoFrequencia.SqContrato =" & PContrato & ")"
        glbSQL = glbSQL & "   and ((MovimentoFrequencia.DtInicio Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "     or (MovimentoFrequencia.DtFim Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia"
        glbSQL = glbSQL & "   and MovimentoFrequencia.cdAusencia > 0"
        glbSQL = glbSQL & "   and  " & InPerdePeriodo & " = 'S')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma, Linha) Then Exit Sub

        While Not Linha.EOF
            DataFimAfast1 = Linha("dtInicio").Value
            DataFimAfast2 = Linha("dtFim").Value

            ' LocInFeriado works as a flag here. It stays -1 when the absence lies wholly inside
            ' the period, and then the stored NrDias is added as is. It becomes 0 when either end
            ' was clipped, and then the days are recounted over the clipped range.
            LocInFeriado = -1

            If Format6(Linha("dtInicio").Value, "yyyy/mm/dd", 0, 0) < Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
                DataFimAfast1 = PDataI
                LocInFeriado = 0
            End If

            If Format6(Linha("dtFim").Value, "yyyy/mm/dd", 0, 0) > Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
                DataFimAfast2 = PDataF
                LocInFeriado = 0
            End If

            If LocInFeriado <> 0 Then
                NrDias3 = NrDias3 + Linha("NrDias").Value
            Else
                NrDias3 = NrDias3 + BuscaDiasFaltaAfast(DataFimAfast1, DataFimAfast2, LocMascara, LocSeqEscala, 7, LocExibeQuebra)
            End If
            Linha.MoveNext()
        End While

        Linha.Close()

        ' The outputs are set only here, so any early Exit Sub leaves them as the caller passed
        ' them.
        NrDiasAfastamento = NrDias1
        nrDiasPerdeAfastamento = NrDias2
        nrDiasPerdeAusencia = NrDias3

    End Sub

    ''' <summary>
    ''' Maps an internal marital-status code to its Siprev code through SiprevEstadoCivil. pEstado
    ''' goes into the SQL unquoted, so it must be numeric, and "" is returned when the query fails
    ''' or no row matches.
    ''' </summary>
    Private Function BuscaEstadoCivil(ByVal pEstado As Object) As String

        Dim RecBusca As DAORecordset
        Dim LocCodigo As String = ""

        glbSQL = "Select cdEstadoCivilSiprev from SiprevEstadoCivil where cdEstadoCivil = " & pEstado

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma, RecBusca) Then Return LocCodigo

        If Not RecBusca.EOF Then
            LocCodigo = RecBusca("cdEstadoCivilSiprev").Value
        End If

        RecBusca.Close()

        BuscaEstadoCivil = LocCodigo

    End Function

    ''' <summary>
    ''' Returns the nrSequencia of the first row in table PTabela that matches matricula, contract,
    ''' person and indicator. It returns -1 when the query fails or finds nothing, so callers can
    ''' tell a missing record from a stored sequence.
    ''' </summary>
    Private Function BuscaIndicadorFuncional(ByVal PcdMatricula As Double, ByVal pSqContrato As Double, ByVal PcdPessoa As Double, ByVal PcdIndicador As Double, ByVal PTabela As String) As Double

        ' -----------------------------------------------------------------------------------------------
        ' FUNÇÃO....:BuscaIndicadorFuncional()
        ' OBJETIVO..:Buscar o nrSequencia da tabela pTabela para o indicador pcdIndicador
        ' PARAMETROS:
        ' RETORNO...:nrSequencia encontrado ou -1
        ' -----------------------------------------------------------------------------------------------

        Dim RecBusca As DAORecordset
        Dim LocCodSeq As Double = -1

        glbSQL = "Select nrSequencia from " & PTabela & " where cdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " and sqContrato = " & pSqContrato
        glbSQL = glbSQL & " and cdPessoa = " & PcdPessoa
        glbSQL = glbSQL & " and cdIndicador = " & PcdIndicador

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma, RecBusca) Then Return LocCodSeq

        If Not RecBusca.EOF Then

            LocCodSeq = RecBusca("nrSequencia").Value

        End If

        RecBusca.Close()

        BuscaIndicadorFuncional = LocCodSeq

    End Function

    ''' <summary>
    ''' Loads inNaoTransita13Folha from the first row of Instalacao13Salario into the form-level
    ''' LocNaoTransita13Folha. The value is reset to False first, so it stays False when the query
    ''' fails or the table is empty.
    ''' </summary>
    Private Sub BuscaInstalacao13()

        ' -----------------------------------------------------------------------------------------------
        ' FUNÇÃO..:BuscaInstalacao13()
        ' OBJETIVO:Ver se a empresa transita a ultima parcela do 13 com o rescisório
        ' -----------------------------------------------------------------------------------------------

        LocNaoTransita13Folha = False

        glbSQL = "Select * from Instalacao13Salario "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            LocNaoTransita13Folha = glbSnapShot("inNaoTransita13Folha").Value
            glbSnapShot.Close()
        End If

    End Sub

    ''' <summary>
    ''' Finds the Siprev organ code (cdOrgao2) for a lotação. When LocInQuebra is 0 there is no
    ''' filter, and the first row of SiprevOrgaoLotacao is used. Otherwise the code is cut down to
    ''' the break level, and the first row whose cdLotacao starts with that prefix is used.
    ''' </summary>
    Private Function BuscaOrgao(ByVal PLotacao, ByVal PNivel) As String

        Dim recBusca As DAORecordset
        Dim LocLotacao As String = PLotacao
        Dim LocCodigo As String = ""

        If LocInQuebra = 0 Then
            glbSQL = "Select *  from SiprevOrgaoLotacao "
        Else
            ' supDesceNivelMascara runs once per level from PNivel down to LocInQuebra + 1 using
            ' the form-level mask. Example: PNivel 4 and LocInQuebra 2 give two calls, at x = 4
            ' and x = 3. If PNivel is at or below LocInQuebra, the loop does not run and the full
            ' code is matched.
            For x = CShort(PNivel) To (LocInQuebra + 1) Step -1
                LocLotacao = supDesceNivelMascara(LocLotacao, LocMascara)
            Next x

            glbSQL = "Select *  from SiprevOrgaoLotacao where "

            ' glbPlataforma selects the SQL dialect's substring function: 1 uses mid, 2 uses
            ' SUBSTRING, and any other value uses SUBSTR. Single quotes are doubled so the prefix
            ' stays a valid string literal.
            If glbPlataforma = 1 Then
                glbSQL = glbSQL & "mid(cdLotacao,1," & Len6(LocLotacao) & ") ='" & Replace(LocLotacao, "'", "''") & "'"
            ElseIf glbPlataforma = 2 Then
                glbSQL = glbSQL & "SUBSTRING(cdLotacao,1," & Len6(LocLotacao) & ") ='" & Replace(LocLotacao, "'", "''") & "'"
            Else
                glbSQL = glbSQL & "SUBSTR(cdLotacao,1," & Len6(LocLotacao) & ") ='" & Replace(LocLotacao, "'", "''") & "'"
            End If

        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma, recBusca) Then Return LocCodigo

        If Not recBusca.EOF Then
            LocCodigo = recBusca("cdOrgao2").Value
        End If

        recBusca.Close()

        BuscaOrgao = LocCodigo

    End Function

    ''' <summary>
    ''' Maps a retirement type to its Siprev benefit code through SiprevTipoAposentadoriaTS,
    ''' returning "" when the query fails or no row matches.
    ''' </summary>
    Private Function BuscaTipoAposentadoria(ByVal PtipoAposentdoria) As String

        Dim RecBusca As DAORecordset
        Dim LocCodigo As String = ""

        glbSQL = "Select cdCodigoBeneficioSiprev from SiprevTipoAposentadoriaTS where cdTipoAposentadoria = " & PtipoAposentdoria

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma, RecBusca) Then Return LocCodigo

        If Not RecBusca.EOF Then
            LocCodigo = RecBusca("cdCodigoBeneficioSiprev").Value
        End If

        RecBusca.Close()

        BuscaTipoAposentadoria = LocCodigo

    End Function

    ''' <summary>
    ''' Returns dsTipoServico for a company type from SiprevTipoEmpresaTS, or "" when the query
    ''' fails or no row matches.
    ''' </summary>
    Private Function BuscaTipoEmpresa(ByVal PtipoEmpresa) As String

        Dim RecBusca As DAORecordset
        Dim LocCodigo As String = ""

        glbSQL = "Select dsTipoServico from SiprevTipoEmpresaTS where cdTipoEmpresaTS = " & PtipoEmpresa

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma, RecBusca) Then Return LocCodigo

        If Not RecBusca.EOF Then
            LocCodigo = RecBusca("dsTipoServico").Value
        End If

        RecBusca.Close()

        BuscaTipoEmpresa = LocCodigo

    End Function

    ''' <summary>
    ''' Rebuilds the form-level totals locvalor9 to locvalor16 from the employee's FichaFinanceira
    ''' rows, joined with Verba to get TpCategoria. The employee is taken from the current snpWork
    ''' row. locSqlFicha is appended as is to narrow the rows, so it must continue the WHERE clause.
    ''' </summary>
    Private Sub BuscaValorFicha()

        ' -----------------------------------------------------------------------------------------------
        ' FUNÇÃO....:BuscaValorFicha()
        ' OBJETIVO..:Acumular os valores da ficha financeira do funcionário por verba
        ' PARAMETROS:Nenhum
        ' RETORNO...:Nenhum
        ' -----------------------------------------------------------------------------------------------

        locvalor9 = 0
        locvalor10 = 0
        locvalor11 = 0
        locvalor12 = 0
        locvalor13 = 0
        locvalor14 = 0
        locvalor15 = 0
        locvalor16 = 0

        glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
        glbSQL = glbSQL & " FROM FichaFinanceira, verba"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & snpWork("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpWork("Sqcontrato").Value & ")"
        glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
        glbSQL = glbSQL & locSqlFicha

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma) Then Exit Sub

        While Not glbSnapShot.EOF

            ' For each ficha row, every entry of Array9 to Array14 whose campo1 equals the row's
            ' cdVerba calls CalculaValor for that target total with campo2 and campo3. A verba
            ' that appears in several arrays, or several times, is applied each time. The loops
            ' run inclusive of the upper bound from UBound6.
            For x = 0 To UBound6(Array9, 1)
                If Array9(x).campo1 = glbSnapShot("cdVerba").Value Then
                    CalculaValor(9, Array9(x).campo2, Array9(x).campo3)
                End If
            Next x

            For x = 0 To UBound6(Array10, 1)
                If Array10(x).campo1 = glbSnapShot("cdVerba").Value Then
                    CalculaValor(10, Array10(x).campo2, Array10(x).campo3)
                End If
            Next x

            For x = 0 To UBound6(Array11, 1)
                If Array11(x).campo1 = glbSnapShot("cdVerba").Value Then
                    CalculaValor(11, Array11(x).campo2, Array11(x).campo3)
                End If
            Next x

            For x = 0 To UBound6(Array12, 1)
                If Array12(x).campo1 = glbSnapShot("cdVerba").Value Then
                    CalculaValor(12, Array12(x).campo2, Array12(x).campo3)
                End If
            Next x

            For x = 0 To UBound6(Array13, 1)
                If Array13(x).campo1 = glbSnapShot("cdVerba").Value Then
                    CalculaValor(13, Array13(x).campo2, Array13(x).campo3)
                End If
            Next x

            For x = 0 To UBound6(Array14, 1)
                If Array14(x).campo1 = glbSnapShot("cdVerba").Value Then
                    CalculaValor(14, Array14(x).campo2, Array14(x).campo3)
                End If
            Next x

            glbSnapShot.MoveNext()
        End While

        glbSnapShot.Close()

        ' Negative totals are clamped to 0 after all rows are applied. locvalor15 and locvalor16
        ' are only reset and clamped here.
        If locvalor9 < 0 Then locvalor9 = 0
        If locvalor10 < 0 Then locvalor10 = 0
        If locvalor11 < 0 Then locvalor11 = 0
        If locvalor12 < 0 Then locvalor12 = 0
        If locvalor13 < 0 Then locvalor13 = 0
        If locvalor14 < 0 Then locvalor14 = 0
        If locvalor15 < 0 Then locvalor15 = 0
        If locvalor16 < 0 Then locvalor16 = 0

    End Sub

    ''' <summary>
    ''' Maps an employment link to its Siprev code. A Siprev value of 9 is reported as "99", other
    ''' values as stored, and "" is returned when the query fails or no row matches.
    ''' </summary>
    Private Function BuscaVinculo(ByVal PVinculo) As String

        Dim RIF As DAORecordset
        Dim LocVinculo As String = ""

        glbSQL = "Select cdVinculoEmpregaticioSiprev from SiprevVinculoEmpregaticio where cdVinculoEmpregaticio = " & PVinculo

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma, RIF) Then Return LocVinculo

        If Not RIF.EOF Then
            If RIF("cdVinculoEmpregaticioSiprev").Value = 9 Then
                LocVinculo = "99"
            Else
                LocVinculo = RIF("cdVinculoEmpregaticioSiprev").Value
            End If
        End If

        RIF.Close()

        BuscaVinculo = LocVinculo

    End Function

#End Region

End Class
