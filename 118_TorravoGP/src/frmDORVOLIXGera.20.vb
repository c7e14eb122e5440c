' Writes one fixed-width service-time line per company type to an already-open file. Matching
' history rows are read in cdTipoEmpresa order, so each type's rows come together and their
' inclusive day counts are summed into one ArrBases entry. Each entry then becomes a line of act
' number, registration plus contract, origin code and day total. snpProcesso and
' dadosSelecaoFuncionario must already hold the current employee's data.
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods

Partial Public Class frmDORVOLIXGera
    Inherits frmBase

    Private Sub GeraTempoServico(PcdPessoa As Object, PcdMatricula As Object, PsqContrato As Object, PnrAto As String, PnrArqvivo As Short)
        ' este registro base para tempo de serviço agrupado por origem
        '[CP Nova Mensagem] Corrigindo para contabilizar períodos abertos no resumo de tempo serviço.
        Dim rsTempoServico As VBLibrary.DAORecordset
        ' Index 0 is a placeholder; real entries start at 1, so the output loop starts at 1.
        Dim ArrBases() As typQualquer
        Dim ContadorArr As Short
        Dim locTipoEmpresaAnterior As Short
        locTipoEmpresaAnterior = 0

        pnlAviso.Caption = "Aguarde... Gerando Tempo de Servico."
        ReDim ArrBases(0)
        glbSQL = " SELECT * FROM HistoricoTempoServico"
        ' Rows match the person code, or, when cdPessoa is 0, the registration and contract pair.
        glbSQL = glbSQL & " WHERE cdPessoa = " & Val(PcdPessoa)
        glbSQL = glbSQL & " OR (cdPessoa = 0"
        glbSQL = glbSQL & " AND cdMatricula = " & Val(PcdMatricula)
        glbSQL = glbSQL & " AND sqContrato = " & Val(PsqContrato) & ")"
        glbSQL = glbSQL & " ORDER BY cdTipoEmpresa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUForwardOnly, glbPlataforma, rsTempoServico) Then
            Exit Sub
        End If
        While Not rsTempoServico.EOF
            ' locTipoEmpresaAnterior starts at 0, so leading rows with cdTipoEmpresa 0 add into
            ' index 0, which is never written.
            If locTipoEmpresaAnterior <> rsTempoServico("cdTipoEmpresa").Value Then
                ReDim Preserve ArrBases(UBound6(ArrBases, 1) + 1)
                ArrBases(UBound6(ArrBases, 1)).campo1 = rsTempoServico("cdTipoEmpresa").Value
                ArrBases(UBound6(ArrBases, 1)).campo2 = "0"
                locTipoEmpresaAnterior = rsTempoServico("cdTipoEmpresa").Value
            End If
            ' Counts both ends, so 01/03 to 10/03 gives 9 + 1 = 10 days.
            glbItemSelect = DateDiff6("d", rsTempoServico("dtDe").Value, rsTempoServico("dtAte").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            ' campo2 keeps the running total as text, so Val converts it before each addition.
            ArrBases(UBound6(ArrBases, 1)).campo2 = Val(ArrBases(UBound6(ArrBases, 1)).campo2) + glbItemSelect
            rsTempoServico.MoveNext()
        End While
        rsTempoServico.Close()

        Dim locDiasAdmissao As Short
        locDiasAdmissao = 0
        ' Uses the termination date when present, otherwise the selection end date.
        If IsDate6(snpProcesso("dtRescisao").Value) Then
            locDiasAdmissao = DateDiff6("d", snpProcesso("dtAdmissao").Value, snpProcesso("dtRescisao").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        Else
            locDiasAdmissao = DateDiff6("d", snpProcesso("dtAdmissao").Value, dadosSelecaoFuncionario.dtAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        End If

        locContador = 0
        For ContadorArr = 1 To UBound6(ArrBases, 1)
            locRegistro = Trim(PnrAto) & Space(16 - Len6(Trim(PnrAto)))

            ' Registration 1234 with contract 5 gives "123405", padded to 16 characters.
            glbItemSelect = Trim(CStr(snpProcesso("cdMatricula").Value) & Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0))
            locRegistro &= glbItemSelect & Space(16 - Len6(glbItemSelect))
            '[CP Nova Mensagem] Origem de tempo serviço realizado também para ética.
            glbItemSelect = BuscaDescricaoTabela("DORVOLIXOrigemTempoServ icoTC", Val(ArrBases(ContadorArr).campo1), "cdtipoEmpresa", "cdOrigemTempoServico", True)

            ' A non-numeric lookup result writes the origin as "00".
            If IsNumeric6(glbItemSelect) Then
                locRegistro &= Format6(Val(CStr(glbItemSelect)), "00", 0, 0)

            Else
                locRegistro &= "00"
            End If

            If glbItemSelect = 3 Then
                'Caso seja nova empresa o tempo serviço será a considerar o tempo total de registro do histórico de tempo de serviço.
                glbItemSelect = glbItemSelect + locDiasAdmissao
            End If
            ' Days are written as five digits, so 730 becomes "00730".
            locRegistro &= Format6(Val(ArrBases(ContadorArr).campo2), "00000", 0, 0)
            FilePrintLine6(PnrArqvivo, locRegistro)
            locContador = locContador + 1
        Next

        ' Number of lines written to the file.
        locTotalGerado = locContador

    End Sub


End Class
