' Builds fixed-layout text records for an export file from the current employee row and from that
' contract's termination history. GeraDetalheFuncionario reads the open recordset snpFuncionario
' field by field, pads each value and joins the values into locRegistro with LocSeparador. It
' calls LeituraLotacaoLocal first so that LocLotacao can be read afterwards. GeraDetalheRescisao
' queries HistoricoRescisao for one contract in the selected date range and emits one type-12
' record per row. Both routines share the form-level counters and end in the same branch: write
' the line and log it to generation history, or rebuild it from that history.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Friend Class frmPhobosGera
    Inherits frmBase
    'Registros

    'VARIAVEIS LOCAIS

    'Seleções

    Private Sub GeraDetalheFuncionario()
        Dim NrCarteiraProf As String = ""
        Dim nrSerieCarteiraprof As String = ""
        Dim SgEstadocarteira As String = ""
        Dim locOrgao As String = ""
        Dim locMatricula As Double
        ' Both counters are form-level and advance once per employee record; LocTotalReg also
        ' feeds the progress caption below.
        LocTotalArq = LocTotalArq + 1
        LocTotalReg = LocTotalReg + 1

        pnlAviso.Caption = "Aguarde...Gerando Funcionário Matrícula = " & Format6(snpFuncionario("cdMatricula").Value, "0000000") & "/" & Format6(snpFuncionario("sqContrato").Value, "00") & " - " & CStr(LocTotalReg) & " de " & snpFuncionario.RecordCount

        LocTotFuncionarios = snpFuncionario.RecordCount

        ' The record type "08" opens the line and also closes it at the end.
        locRegistro = "08" & LocSeparador

        ' In sequence mode, matricula 1234 with contract 1 writes "123401" padded to 10
        ' characters, while locchave is built unformatted as "12341".
        If funUtilizaMatriculaSequencia() Then
            locRegistro = locRegistro & Format6(snpFuncionario("cdMatricula").Value & Format6(snpFuncionario("sqContrato").Value, "00"), "@@@@@@@@@@") & LocSeparador
            locchave = snpFuncionario("cdMatricula").Value & snpFuncionario("sqContrato").Value
        Else
            locRegistro = locRegistro & Format6(snpFuncionario("cdMatricula").Value, "@@@@@@@@@@") & LocSeparador
            locchave = snpFuncionario("cdMatricula").Value
        End If

        ' The name is cut to 40 characters and padded with spaces so the field stays 40 wide; a
        ' 25-character name gets 15 spaces.
        locRegistro = locRegistro & Mid$(snpFuncionario("NmPessoa").Value, 1, 40) & Space(40 - Len6(Mid$(snpFuncionario("NmPessoa").Value, 1, 40))) & LocSeparador

        ' The nickname is cut to 15 characters and padded with spaces in the same way.
        locRegistro = locRegistro & Mid$(snpFuncionario("dsApelido").Value, 1, 15) & Space(15 - Len6(Mid$(snpFuncionario("dsApelido").Value, 1, 15))) & LocSeparador

        locRegistro = locRegistro & snpFuncionario("tpSexo").Value & LocSeparador

        locRegistro = locRegistro & Format6(snpFuncionario("DtNascimento").Value, "DDMMYYYY") & LocSeparador

        locRegistro = locRegistro & Format6(snpFuncionario("dtAdmissao").Value, "DDMMYYYY") & LocSeparador

        ' The three work-card fields are 9, 4 and 2 characters wide, and each is followed by a
        ' separator.
        If snpFuncionario("NrCarteiraProf").Value <> "000000" Then
            If Trim$(snpFuncionario("NrCarteiraProf").Value) = "" Then
                locRegistro = locRegistro & Space(9) & LocSeparador
            Else
                ' A trimmed number longer than 9 characters loses its first character before being
                ' padded to 9.
                NrCarteiraProf = RetiraCaracteres(Trim$(snpFuncionario("NrCarteiraProf").Value))
                NrCarteiraProf = Format6(NrCarteiraProf, "@@@@@@@@@")
                TiraEnter()
                locRegistro = locRegistro & NrCarteiraProf & LocSeparador
            End If

            If Trim$(snpFuncionario("nrseriecarteiraprof").Value) = "" Then
                locRegistro = locRegistro & Space(4) & LocSeparador
            Else
                ' The series is cut to its first 4 characters, then trimmed and padded.
                nrSerieCarteiraprof = Format6(Trim$(Mid(snpFuncionario("nrseriecarteiraprof").Value, 1, 4)), "@@@@")
                TiraEnter()
                locRegistro = locRegistro & nrSerieCarteiraprof & LocSeparador
            End If

            If Trim$(snpFuncionario("SgEstadoCarteira").Value) = "" Then
                locRegistro = locRegistro & Space(2) & LocSeparador
            Else
                SgEstadocarteira = Mid(Trim$(snpFuncionario("SgEstadoCarteira").Value), 1, 2)
                TiraEnter()
                locRegistro = locRegistro & SgEstadocarteira & LocSeparador
            End If

        Else
            ' A single 15-space field with one separator replaces the three card fields.
            locRegistro = locRegistro & "               " & LocSeparador
        End If

        locRegistro = locRegistro & Format6(snpFuncionario("cdCargo").Value, "@@@@@@@@@@") & LocSeparador
        'Leitura da Lotação
        LeituraLotacaoLocal(snpFuncionario("cdlocal").Value)

        ' The org-unit code left in LocLotacao by LeituraLotacaoLocal goes through supTiraMascara
        ' and is padded to 20 characters.
        locOrgao = supTiraMascara(LocLotacao, locRetorno)
        locRegistro = locRegistro & Format6(locOrgao, "@@@@@@@@@@@@@@@@@@@@") & LocSeparador

        locRegistro = locRegistro & snpFuncionario("inCartaoPonto").Value & LocSeparador

        locRegistro = locRegistro & locUtilizaNexus & LocSeparador

        ' The badge field uses the full matricula when locCrachaDV is 1, drops its last character
        ' when it is 0, and uses sqCartaoPonto for any other value; all three are padded to 12.
        If locCrachaDV = 1 Then
            locRegistro = locRegistro & Format6(snpFuncionario("cdMatricula").Value, "@@@@@@@@@@@@") & LocSeparador
        ElseIf locCrachaDV = 0 Then
            ' locMatricula is a Double, so "01234" becomes "0123" and then the number 123.
            locMatricula = Mid(snpFuncionario("cdMatricula").Value, 1, Len6(snpFuncionario("cdMatricula").Value) - 1)
            locRegistro = locRegistro & Format6(locMatricula, "@@@@@@@@@@@@") & LocSeparador
        Else
            locRegistro = locRegistro & Format6(snpFuncionario("sqCartaoPonto").Value, "@@@@@@@@@@@@") & LocSeparador
        End If


        ' The indicator sequence is looked up only when a functional-indicator parameter is
        ' configured; if that query fails, the sub exits and no record is written.
        If locIndFuncionalParametro > 0 Then
            glbSQL = "Select nrSequencia From IndicadorFuncionalFuncionario"
            glbSQL = glbSQL & " where cdMatricula =" & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & "   and sqContrato =" & snpFuncionario("sqContrato").Value
            glbSQL = glbSQL & "   and cdPessoa =" & snpFuncionario("Pessoa").Value
            glbSQL = glbSQL & "   and cdIndicador =" & locIndFuncionalParametro


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                locIndFuncional = glbSnapShot("nrSequencia").Value
            Else
                locIndFuncional = 0
            End If
            glbSnapShot.Close()
        End If

        ' A positive indicator sequence takes the 10-character slot; otherwise cdlocal fills it.
        If locIndFuncional > 0 And locIndFuncionalParametro > 0 Then
            locRegistro = locRegistro & Format6(locIndFuncional, "@@@@@@@@@@") & LocSeparador
        Else
            locRegistro = locRegistro & Format6(snpFuncionario("cdlocal").Value, "@@@@@@@@@@") & LocSeparador
        End If
        'Leitura da Empresa
        glbSQL = "SELECT cdEmpresa "
        glbSQL = glbSQL & "FROM Empresa "
        ' cdEmpresa is taken from the first row that the Empresa query returns.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWk)
        locRegistro = locRegistro & Format6(snpWk("cdEmpresa").Value, "@@@@@@@@@@") & LocSeparador

        snpWk.Close()

        locRegistro = locRegistro & Format6(snpFuncionario("cdEscalaTrabalho").Value, "@@@") & LocSeparador

        ' A zero CPF is formatted with an all-space mask and any other value with 11 zero-padded
        ' digits; no separator follows, so the CPF and PIS values sit side by side.
        If snpFuncionario("Nrcpf").Value = 0 Then
            locRegistro = locRegistro & Format6(snpFuncionario("Nrcpf").Value, "           ")
        Else
            locRegistro = locRegistro & Format6(snpFuncionario("Nrcpf").Value, "00000000000")
        End If


        If snpFuncionario("NrPIS").Value = 0 Then
            locRegistro = locRegistro & Format6(snpFuncionario("NrPIS").Value, "            ") & LocSeparador
        Else
            locRegistro = locRegistro & Format6(snpFuncionario("NrPIS").Value, "@@@@@@@@@@@@") & LocSeparador
        End If

        ' A payment type of "M", in either case, maps to "0", and every other value maps to "1".
        Select Case UCase(snpFuncionario("tppagamento").Value)
            Case "M"
                locRegistro = locRegistro & "0"
            Case Else
                locRegistro = locRegistro & "1"
        End Select
        ' 57 spaces of filler come next, then a "0" field and the closing "08".
        locRegistro = locRegistro & Space(57) & LocSeparador
        locRegistro = locRegistro & "0" & LocSeparador
        locRegistro = locRegistro & "08"
        'Fim
        TiraEnter()
        ' When the box is checked, the line is written to the open file, counted and stored in
        ' history as type 8 under locchave; otherwise the same arguments go to
        ' subGeraConformeHistoricoGeracao.
        If chkAtualizaMovimento.Value = VBRUN.CheckBoxConstants.vbChecked Then
            FilePrintLine6(locNroArquivo, locRegistro)
            locRegProcesso = locRegProcesso + 1
            Call subGravaHistoricoGeracao(8, locchave, locRegistro)
        Else
            subGeraConformeHistoricoGeracao(8, locchave, locRegistro)
        End If
    End Sub

    ''' <summary>
    ''' Input of up to 9 characters is returned unchanged; longer input loses only its first
    ''' character, so "1234567890" becomes "234567890".
    ''' </summary>
    Private Shared Function RetiraCaracteres(ByVal locTexto As String) As String
        If locTexto.Length > 9 Then
            locTexto = locTexto.Remove(0, 1)
        End If

        Return locTexto
    End Function

    ''' <summary>
    ''' ProcuraOrgaoPai fills glbNiveis for this local within the main organogram. The loop sets
    ''' LocLotacao to the text before the first "-" of each level in turn, so the value kept comes
    ''' from glbNiveis(1). When the upper bound is 0, LocLotacao keeps its previous value.
    ''' </summary>
    Private Sub LeituraLotacaoLocal(ByVal PLocal As Object)
        'busca dados do  orgao
        ProcuraOrgaoPai(PLocal, CStr(glbcdOrganogramaPrincipal))

        If UBound6(glbNiveis) > 0 Then
            Dim i As Short
            i = UBound6(glbNiveis)
            glbSQL = Space(1)
            'Carrega niveis
            Do While i
                LocLotacao = Mid$(glbNiveis(i).dsNivel, 1, InStr(1, glbNiveis(i).dsNivel, "-") - 1)
                i = i - 1
                glbSQL = glbSQL + Space(1)
            Loop

        End If
    End Sub

    ''' <summary>
    ''' The query selects terminations of this matricula and contract whose DtRescisao lies between
    ''' dtDe and dtAte of the current selection.
    ''' </summary>
    Private Sub GeraDetalheRescisao(ByVal PcdMatricula As Object, ByVal PsqContrato As Short)
        Dim snpRescisao As DAORecordset

        glbSQL = "Select * From HistoricoRescisao"
        glbSQL = glbSQL & " Where (CdMatricula=" & PcdMatricula
        glbSQL = glbSQL & "    and SqContrato=" & PsqContrato & ")"
        glbSQL = glbSQL & "  and ((DtRescisao "
        ' The dates are written month-first inside # delimiters, the date-literal form this query
        ' text uses.
        glbSQL = glbSQL & "         Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# "
        glbSQL = glbSQL & "             and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)) "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma,
                       snpRescisao) Then Exit Sub

        While Not snpRescisao.EOF
            LocTotalReg = LocTotalReg + 1
            LocTotalArq = LocTotalArq + 1
            locRegistro = "12" & LocSeparador

            ' The same key rule as in the type-8 record applies here.
            If funUtilizaMatriculaSequencia() Then
                locRegistro = locRegistro & Format6(PcdMatricula & Format6(PsqContrato, "00"), "@@@@@@@@@@") & LocSeparador
                locchave = PcdMatricula & PsqContrato
            Else
                locRegistro = locRegistro & Format6(PcdMatricula, "@@@@@@@@@@") & LocSeparador
                locchave = PcdMatricula
            End If

            ' A termination value that is not a date writes 12 zeros in place of the 8-character
            ' date.
            If IsDate6(snpRescisao("dtRescisao").Value) Then
                locRegistro = locRegistro & Format6(snpRescisao("dtRescisao").Value, "DDMMYYYY") & LocSeparador
            Else
                locRegistro = locRegistro & "000000000000" & LocSeparador
            End If

            locRegistro = locRegistro & CStr(0) & LocSeparador

            ' locCracha is form-level and is not set in this routine.
            locRegistro = locRegistro & CStr(locCracha) & LocSeparador

            ' 226 spaces of filler come before the closing "12".
            locRegistro = locRegistro & Space(226) & LocSeparador

            '12
            locRegistro = locRegistro & "12"
            'Fim
            TiraEnter()
            ' This is the same write-or-history branch as the employee record, using record type
            ' 12.
            If chkAtualizaMovimento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                FilePrintLine6(locNroArquivo, locRegistro)
                locRegProcesso = locRegProcesso + 1
                Call subGravaHistoricoGeracao(12, locchave, locRegistro)
            Else
                subGeraConformeHistoricoGeracao(12, locchave, locRegistro)
            End If

            snpRescisao.MoveNext()
        End While

        snpRescisao.Close()

    End Sub
End Class
