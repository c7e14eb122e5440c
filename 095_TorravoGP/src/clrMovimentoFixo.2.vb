' Loads fixed payroll movements from MovimentoFixo for one registration, contract and pay item
' into the class-level array LocMovimento, where each record is a column and each field is a
' numbered row. The first match fills the caller's column pLinha, and each further match is
' appended as a new column. Those appended columns are also copied into ArrayAnterior, and the
' grid is resized to match. After loading, it checks whether a movement's validity dates fall
' inside a closed payroll calculation, and if so disables saving and warns the user.
' BuscaMovtoFuncao separately looks up the function code that is active on a given date.
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports GP.Comum.modComum
Imports GARMETIX.GP.Utils.modGPLIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Its Value decides whether BuscaMovimento also filters on the movement start date.
    ''' </summary>
    Public WithEvents optVerba As ISUOptionButton
    ''' <summary>
    ''' BuscaMovimento sets its Rows from the column count of LocMovimento, and RowIndex picks which
    ''' column feeds glfObservacoes.
    ''' </summary>
    Public WithEvents trgMovimento As ISUGrid
    ''' <summary>
    ''' BuscaMovimento disables its "Grava" button when a closed calculation is found.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' Fills column pLinha of LocMovimento, its parallel date and suspension arrays, and any
    ''' appended columns, so pLinha must already be a valid column index. Afterwards it updates
    ''' LocInCalculoFechado and, when no record was found, sets row 14 of column pLinha.
    ''' </summary>
    Private Sub BuscaMovimento(PMatricula As Object,
                               PSequencia As Object, PVerba As Object, PDataInicio As Object, pLinha As Object)

        Dim rdoPesquisa As DAORecordset
        Dim CdMatriculaNew As Object = Nothing
        Dim mensagem As String
        mensagem = ""
        ' Drops the character just before the last one, which is meant to be the hyphen. For
        ' example, "1234-5" has length 6, so it becomes Mid(1,4) "1234" plus Mid(6,1) "5", giving
        ' "12345".
        If InStr(PMatricula, "-") <> 0 Then
            CdMatriculaNew = Mid(PMatricula, 1, Len6(PMatricula) - 2) & Mid(PMatricula, Len6(PMatricula), 1)
        Else
            CdMatriculaNew = PMatricula
        End If
        ' Reset on every search, so a closed calculation found by an earlier search does not block
        ' saving now.
        LocInCalculoFechado = False
        ' Val turns each value into a number, so non-numeric input becomes 0 and never reaches the
        ' SQL as text.
        glbSQL = "Select * from MovimentoFixo where cdMatricula = " & Val(CdMatriculaNew)
        glbSQL = glbSQL & " and sqContrato = " & Val(PSequencia)
        glbSQL = glbSQL & " and cdVerba = " & Val(PVerba)
        ' The date is written as an Access-style #mm/dd/yyyy# literal. It is added only when
        ' optVerba is set.
        If optVerba.Value Then glbSQL = glbSQL & " and dtInicioMovto = #" & Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#"
        ' Not applied to a True result gives 0, so the block runs only when supCreateRecordset
        ' reports success.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic,
                              glbPlataforma, rdoPesquisa)) = 0 Then
            Dim CdFuncao As Short
            CdFuncao = 0
            ' The first record goes into the caller's column, not a new one.
            If Not rdoPesquisa.EOF Then
                LocMovimento(1, pLinha) = rdoPesquisa.Fields("cdMatricula").Value
                LocMovimento(2, pLinha) = rdoPesquisa.Fields("sqContrato").Value
                LoccdMatricula = rdoPesquisa.Fields("cdMatricula").Value
                locNomePessoa = ProcuraPessoa(LoccdMatricula)
                LocMovimento(3, pLinha) = locNomePessoa
                LocMovimento(4, pLinha) = rdoPesquisa.Fields("cdVerba").Value
                LocMovimento(5, pLinha) = Procuraverba(rdoPesquisa.Fields("cdVerba").Value, "A")
                ' Row 6 holds the display text and row 15 holds the raw value. Keep both in step
                ' when changing the amount.
                LocMovimento(6, pLinha) = Format6(rdoPesquisa.Fields("vlMovimento").Value, "###,##0.00", 0, 0)
                LocMovimento(15, pLinha) = rdoPesquisa.Fields("vlMovimento").Value
                LocDtInicioValidade(pLinha) = rdoPesquisa.Fields("dtInicioValidade").Value
                locDtFimValidade(pLinha) = rdoPesquisa.Fields("DtFinalValidade").Value
                locInSuspenso(pLinha) = rdoPesquisa.Fields("inSuspenso").Value

                LocMovimento(7, pLinha) = Format6(rdoPesquisa.Fields("dtInicioMovto").Value, "mm/yyyy", 0, 0)
                LocMovimento(8, pLinha) = Format6(rdoPesquisa.Fields("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0)
                LocMovimento(9, pLinha) = Format6(rdoPesquisa.Fields("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0)
                LocMovimento(10, pLinha) = rdoPesquisa.Fields("nrOcorrencia").Value
                LocMovimento(11, pLinha) = rdoPesquisa.Fields("NrOcorrido").Value
                LocMovimento(12, pLinha) = rdoPesquisa.Fields("inSuspenso").Value
                LocMovimento(13, pLinha) = Format6(rdoPesquisa.Fields("vlAnterior").Value, "###,##0.00", 0, 0)
                ' A stored -1 (True) flag becomes "S", and any other value becomes "N".
                LocMovimento(22, pLinha) = If(rdoPesquisa.Fields("inIncidencia").Value = -1, "S", "N")
                LocMovimento(23, pLinha) = If(rdoPesquisa.Fields("inFerias").Value = -1, "S", "N")
                LocMovimento(24, pLinha) = If(rdoPesquisa.Fields("in13Slr").Value = -1, "S", "N")
                LocMovimento(26, pLinha) = If(rdoPesquisa.Fields("inRescisao").Value = -1, "S", "N")
                LocMovimento(27, pLinha) = If(rdoPesquisa.Fields("inVlIntegralProp").Value = -1, "S", "N")
                ' "Mov" marks a column loaded from the table. This keeps the check on row 14 below
                ' from overwriting it.
                LocMovimento(14, pLinha) = "Mov"
                LocMovimento(29, pLinha) = rdoPesquisa.Fields("DsObservacoes").Value
                LocMovimento(30, pLinha) = rdoPesquisa.Fields("DsComplemento").Value
                ' The cursor is advanced before the closed-period check, so the EOF test below
                ' sees whether a second record exists.
                rdoPesquisa.MoveNext()
                If VerificaDataMovimentoFolha(LocMovimento(8, pLinha), LocMovimento(9, pLinha)) Then
                    ' A closed calculation sets the flag and takes the warning text from
                    ' glbParametro.
                    If VerificaCalculoFechado(0, 9) Then
                        LocInCalculoFechado = True
                        mensagem = glbParametro
                    End If
                End If
                If Not rdoPesquisa.EOF Then
                    Do While Not rdoPesquisa.EOF
                        ' ReDim Preserve can only resize the last dimension, which is why records
                        ' are columns and fields are rows. The four parallel arrays grow by one
                        ' column in the same step.
                        ReDim Preserve LocMovimento(30, UBound6(LocMovimento, 2) + 1)
                        ReDim Preserve LocDtInicioValidade(UBound6(LocDtInicioValidade, 1) + 1)
                        ReDim Preserve locDtFimValidade(UBound6(locDtFimValidade, 1) + 1)
                        ReDim Preserve locInSuspenso(UBound6(locInSuspenso, 1) + 1)
                        ReDim Preserve ArrayAnterior(30, UBound6(ArrayAnterior, 2) + 1)

                        LocMovimento(1, UBound6(LocMovimento, 2)) = rdoPesquisa.Fields("cdMatricula").Value
                        LocMovimento(2, UBound6(LocMovimento, 2)) = rdoPesquisa.Fields("sqContrato").Value
                        LoccdMatricula = rdoPesquisa.Fields("cdMatricula").Value
                        locNomePessoa = ProcuraPessoa(LoccdMatricula)
                        LocMovimento(3, UBound6(LocMovimento, 2)) = locNomePessoa
                        LocMovimento(4, UBound6(LocMovimento, 2)) = rdoPesquisa.Fields("cdVerba").Value
                        LocMovimento(5, UBound6(LocMovimento, 2)) = Procuraverba(rdoPesquisa.Fields("cdVerba").Value, "A")
                        LocMovimento(6, UBound6(LocMovimento, 2)) = Format6(rdoPesquisa.Fields("vlMovimento").Value, "###,##0.00", 0, 0)
                        LocMovimento(15, UBound6(LocMovimento, 2)) = rdoPesquisa.Fields("vlMovimento").Value
                        LocDtInicioValidade(UBound6(LocMovimento, 2)) = rdoPesquisa.Fields("dtInicioValidade").Value
                        locDtFimValidade(UBound6(LocMovimento, 2)) = rdoPesquisa.Fields("DtFinalValidade").Value
                        locInSuspenso(UBound6(locInSuspenso, 1)) = rdoPesquisa.Fields("inSuspenso").Value
                        LocMovimento(7, UBound6(LocMovimento, 2)) = Format6(rdoPesquisa.Fields("dtInicioMovto").Value, "mm/yyyy", 0, 0)
                        LocMovimento(8, UBound6(LocMovimento, 2)) = Format6(rdoPesquisa.Fields("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0)
                        LocMovimento(9, UBound6(LocMovimento, 2)) = Format6(rdoPesquisa.Fields("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0)
                        LocMovimento(10, UBound6(LocMovimento, 2)) = rdoPesquisa.Fields("nrOcorrencia").Value
                        LocMovimento(11, UBound6(LocMovimento, 2)) = rdoPesquisa.Fields("NrOcorrido").Value
                        LocMovimento(12, UBound6(LocMovimento, 2)) = rdoPesquisa.Fields("inSuspenso").Value
                        LocMovimento(13, UBound6(LocMovimento, 2)) = Format6(rdoPesquisa.Fields("vlAnterior").Value, "###,##0.00", 0, 0)
                        LocMovimento(22, UBound6(LocMovimento, 2)) = If(rdoPesquisa.Fields("inIncidencia").Value = -1, "S", "N")
                        LocMovimento(23, UBound6(LocMovimento, 2)) = If(rdoPesquisa.Fields("inFerias").Value = -1, "S", "N")
                        LocMovimento(24, UBound6(LocMovimento, 2)) = If(rdoPesquisa.Fields("in13Slr").Value = -1, "S", "N")
                        LocMovimento(26, UBound6(LocMovimento, 2)) = If(rdoPesquisa.Fields("inRescisao").Value = -1, "S", "N")
                        LocMovimento(27, UBound6(LocMovimento, 2)) = If(rdoPesquisa.Fields("inVlIntegralProp").Value = -1, "S", "N")

                        LocMovimento(29, UBound6(LocMovimento, 2)) = rdoPesquisa.Fields("DsObservacoes").Value
                        ' The observation fields take the text of the grid's current row, not the
                        ' column just appended.
                        glfObservacoes.FieldByName("dsObservacoes").AsString = LocMovimento(29, trgMovimento.RowIndex)
                        LocMovimento(30, UBound6(LocMovimento, 2)) = rdoPesquisa.Fields("dsComplemento").Value
                        glfObservacoes.FieldByName("dsComplemento").AsString = LocMovimento(30, trgMovimento.RowIndex)
                        If VerificaDataMovimentoFolha(LocMovimento(8, UBound6(LocMovimento, 2)), LocMovimento(9, UBound6(LocMovimento, 2))) Then
                            If VerificaCalculoFechado(0, 9) Then
                                LocInCalculoFechado = True
                                mensagem = glbParametro
                            End If
                        End If
                        ' Only appended records are copied into ArrayAnterior. Rows 1–14, 22–27
                        ' and 29–30 are copied, and row 14 and row 25 carry whatever those cells
                        ' hold.
                        ArrayAnterior(1, UBound6(ArrayAnterior, 2)) = LocMovimento(1, UBound6(LocMovimento, 2))
                        ArrayAnterior(2, UBound6(ArrayAnterior, 2)) = LocMovimento(2, UBound6(LocMovimento, 2))
                        ArrayAnterior(3, UBound6(ArrayAnterior, 2)) = LocMovimento(3, UBound6(LocMovimento, 2))
                        ArrayAnterior(4, UBound6(ArrayAnterior, 2)) = LocMovimento(4, UBound6(LocMovimento, 2))
                        ArrayAnterior(5, UBound6(ArrayAnterior, 2)) = LocMovimento(5, UBound6(LocMovimento, 2))
                        ArrayAnterior(6, UBound6(ArrayAnterior, 2)) = LocMovimento(6, UBound6(LocMovimento, 2))
                        ArrayAnterior(7, UBound6(ArrayAnterior, 2)) = LocMovimento(7, UBound6(LocMovimento, 2))
                        ArrayAnterior(8, UBound6(ArrayAnterior, 2)) = LocMovimento(8, UBound6(LocMovimento, 2))
                        ArrayAnterior(9, UBound6(ArrayAnterior, 2)) = LocMovimento(9, UBound6(LocMovimento, 2))
                        ArrayAnterior(10, UBound6(ArrayAnterior, 2)) = LocMovimento(10, UBound6(LocMovimento, 2))
                        ArrayAnterior(11, UBound6(ArrayAnterior, 2)) = LocMovimento(11, UBound6(LocMovimento, 2))
                        ArrayAnterior(12, UBound6(ArrayAnterior, 2)) = LocMovimento(12, UBound6(LocMovimento, 2))
                        ArrayAnterior(13, UBound6(ArrayAnterior, 2)) = LocMovimento(13, UBound6(LocMovimento, 2))
                        ArrayAnterior(14, UBound6(ArrayAnterior, 2)) = LocMovimento(14, UBound6(LocMovimento, 2))
                        ArrayAnterior(22, UBound6(ArrayAnterior, 2)) = LocMovimento(22, UBound6(LocMovimento, 2))
                        ArrayAnterior(23, UBound6(ArrayAnterior, 2)) = LocMovimento(23, UBound6(LocMovimento, 2))
                        ArrayAnterior(24, UBound6(ArrayAnterior, 2)) = LocMovimento(24, UBound6(LocMovimento, 2))
                        ArrayAnterior(25, UBound6(ArrayAnterior, 2)) = LocMovimento(25, UBound6(LocMovimento, 2))
                        ArrayAnterior(26, UBound6(ArrayAnterior, 2)) = LocMovimento(26, UBound6(LocMovimento, 2))
                        ArrayAnterior(27, UBound6(ArrayAnterior, 2)) = LocMovimento(27, UBound6(LocMovimento, 2))
                        ArrayAnterior(29, UBound6(ArrayAnterior, 2)) = LocMovimento(29, UBound6(LocMovimento, 2))
                        ArrayAnterior(30, UBound6(ArrayAnterior, 2)) = LocMovimento(30, UBound6(LocMovimento, 2))
                        rdoPesquisa.MoveNext()
                    Loop
                    ' The grid row count becomes the highest column index of LocMovimento.
                    trgMovimento.Rows = UBound6(LocMovimento, 2)
                End If
            Else
                ' With no match, the dates checked come from the last column already in the array.
                If VerificaDataMovimentoFolha(LocMovimento(8, UBound6(LocMovimento, 2)), LocMovimento(9, UBound6(LocMovimento, 2))) Then
                    If VerificaCalculoFechado(0, 9) Then
                        LocInCalculoFechado = True
                        mensagem = glbParametro
                    End If
                End If
            End If
            If LocInCalculoFechado Then
                ' Saving stays disabled for this search; the 48 style shows the message with an
                ' exclamation icon.
                sbbButtonBar.Buttons.Item("Grava").Enabled = False
                supSMsgBox(mensagem, 48)
            End If
            CdFuncao = BuscaValorFicha(CdMatriculaNew, PSequencia, glbDtRef)
            ' Row 14 is still empty only when no record was found, because every loaded first
            ' record sets "Mov".
            If LocMovimento(14, pLinha) & "" = "" Then
                ' Or combines the Short with the Boolean bitwise. Any nonzero function code, or a
                ' closed calculation, gives "Sim".
                If CdFuncao Or LocInCalculoFechado Then
                    LocMovimento(14, pLinha) = "Sim"
                Else
                    LocMovimento(14, pLinha) = "Não"
                End If
            End If
            rdoPesquisa.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the cdFuncao of the MovimentoFuncao row whose dtInicio–dtFim range contains
    ''' PDataInicio. It returns 0 when nothing matches or the recordset cannot be opened.
    ''' </summary>
    Private Function BuscaMovtoFuncao(PMatricula As Object, PContrato As Object, PDataInicio As Object) As Short
        ' False stored in a Short is 0, which is the result when no row is found.
        BuscaMovtoFuncao = False
        locSQL = "Select * from MovimentoFuncao"
        locSQL &= " where cdMatricula =" & Val(PMatricula)
        locSQL &= " and sqContrato =" & Val(PContrato)
        ' BETWEEN includes both range limits, so a start date equal to dtInicio or dtFim matches.
        locSQL &= " and #" & Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "# between dtInicio and dtFim"
        Dim rdoPesquisa As DAORecordset
        If (Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, rdoPesquisa)) = 0 Then
            If Not rdoPesquisa.EOF Then
                ' When several ranges overlap the date, the first row the recordset returns wins.
                BuscaMovtoFuncao = rdoPesquisa.Fields("cdFuncao").Value
            End If
            rdoPesquisa.Close()
        End If
    End Function

End Class
