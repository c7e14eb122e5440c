' Two report routines sum the budgeted value and four quarterly values over a run of consecutive
' snpValores rows that share a grouping key, then print a code line and a name line. Each saves
' the recordset bookmark, scans forward adding up values until a key field changes or the end is
' reached, then restores the bookmark so the fields printed come from the group's first row.
' Totals stay in form-level fields when funImprimeLinha is called. Callers must set locOrgao,
' locUnidade and locFuncao (and locSubprograma for projects) beforehand, because the loops compare
' rows against them.
Imports GARMETIX.Financeira.Aplicacao.FM
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Dominio.CP
Imports GARMETIX.Financeira.Dominio.FM
Imports GARMETIX.Financeira.Dominio.PL
Imports GARMETIX.Financeira.Aplicacao.PL
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio.RF
Imports GARMETIX.Financeira.Aplicacao.RF
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDecretoOrcamentario
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Totals one program group and prints its code line followed by its name line; the group key
    ''' is órgão, unidade, função and programa.
    ''' </summary>
    Private Sub funTotalizaPrograma()

        Dim locNomePrograma As String

        ' Totals restart at zero on each call, so nothing carries over between groups.
        locVlOrcado = 0
        locTrimestre1 = 0
        locTrimestre2 = 0
        locTrimestre3 = 0
        locTrimestre4 = 0
        locChavePrev = ""

        If Not snpValores.EOF Then
            ' The bookmark is cloned so the cursor can be moved back after the forward scan.
            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
            ' locPrograma comes from the current row, so the programa part of the key always
            ' matches the first row; the other three keys come from the caller, and if any of them
            ' differs the loop never runs and the totals stay zero.
            locPrograma = snpValores("cdPrograma").Value
            Do While Not (locOrgao <> snpValores("cdOrgao").Value Or _
                    locUnidade <> snpValores("cdUnidade").Value Or _
                    locFuncao <> snpValores("cdFuncao").Value Or _
                    locPrograma <> snpValores("cdPrograma").Value)
                ' Null values count as zero, e.g. ValorOrcado of 100, Null and 50 over three rows
                ' gives 150.
                locVlOrcado = locVlOrcado + If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                locTrimestre1 = locTrimestre1 + If(IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
                locTrimestre2 = locTrimestre2 + If(IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
                locTrimestre3 = locTrimestre3 + If(IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
                locTrimestre4 = locTrimestre4 + If(IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)
                snpValores.MoveNext()
                ' Leaving at EOF keeps the loop condition from reading fields past the last row.
                If snpValores.EOF Then Exit Do
            Loop

            ' Restoring the bookmark puts the cursor back on the group's first row, so the code
            ' fields below and the caller's next step see that row.
            snpValores.Bookmark = CType(VB6Support.CloneArray6(locChavePrev), Byte())

        End If

        ' Columns are fixed: órgão takes positions 1-2, unidade starts at 3 and is 2 or 3 wide,
        ' then a dot; with glbTamMascaraUnidade = 3 the dot falls at 6 and função starts at 7.
        supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdOrgao").Value, "00", 0, 0), 2, "D", 1)
        supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 3)
        supMontaLinha(locLinha, ".", 1, "D", glbTamMascaraUnidade + 3)

        ' The departamento segment appears only when the option is on and the code is positive; it
        ' shifts função and programa right by its width plus one for its dot.
        If glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "D", glbTamMascaraUnidade + 4)
            supMontaLinha(locLinha, ".", 1, "D", glbTamMascaraUnidade + glbTamMascaraDepartamento + 4)
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", glbTamMascaraUnidade + glbTamMascaraDepartamento + 5)
            ' glbPortaria42 chooses a 2- or 3-digit programa; any other value prints no programa
            ' code.
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "00", 0, 0), 2, "D", glbTamMascaraUnidade + glbTamMascaraDepartamento + 7)
            ElseIf glbPortaria42 = 2 Then
                supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "000", 0, 0), 3, "D", glbTamMascaraUnidade + glbTamMascaraDepartamento + 7)
            End If
        Else
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", glbTamMascaraUnidade + 4)
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "00", 0, 0), 2, "D", glbTamMascaraUnidade + 6)
            ElseIf glbPortaria42 = 2 Then
                supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "000", 0, 0), 3, "D", glbTamMascaraUnidade + 6)
            End If
        End If

        ' The code line prints first, and locLinha is refilled with 132 spaces for the name line.
        supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(132, " ")

        ' If printing caused a page break, the header is printed again before the name line.
        If glbSaltouPagina Then funImprimeCabecalho()

        locNomePrograma = funBuscaPrograma(snpValores("cdPrograma").Value, False, False)
        ' A missing name prints a placeholder; real names are cut to 37 characters.
        If locNomePrograma = "" Then
            supMontaLinha(locLinha, "Programa não Cadastrado", 37, "E", 1)
        Else
            supMontaLinha(locLinha, Mid(locNomePrograma, 1, 37), 37, "E", 1)
        End If

        funImprimeLinha()

    End Sub

    ''' <summary>
    ''' Totals one project/activity group under the current program and subprogram, then prints its
    ''' code line, a description line and a blank line.
    ''' </summary>
    Private Sub funTotalizaProjetoAtividade()
        Dim intAux As Short
        Dim strNome As String
        locVlOrcado = 0
        locTrimestre1 = 0
        locTrimestre2 = 0
        locTrimestre3 = 0
        locTrimestre4 = 0
        locChavePrev = ""

        If Not snpValores.EOF Then
            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
            ' The project key joins cdDestino, cdProjetoAtividade and cdSubprojetoSubatividade as
            ' text, so all three must match for a row to join the group.
            locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value
            Do While Not (locOrgao <> snpValores("cdOrgao").Value Or _
                    locUnidade <> snpValores("cdUnidade").Value Or _
                    locFuncao <> snpValores("cdFuncao").Value Or _
                    locPrograma <> snpValores("cdPrograma").Value Or _
                    locSubprograma <> snpValores("cdSubprograma").Value Or _
                    locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value)
                locVlOrcado = locVlOrcado + If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                locTrimestre1 = locTrimestre1 + If(IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
                locTrimestre2 = locTrimestre2 + If(IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
                locTrimestre3 = locTrimestre3 + If(IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
                locTrimestre4 = locTrimestre4 + If(IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)
                snpValores.MoveNext()
                If snpValores.EOF Then Exit Do
            Loop

            snpValores.Bookmark = CType(VB6Support.CloneArray6(locChavePrev), Byte())

        End If

        supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdOrgao").Value, "00", 0, 0), 2, "D", 1)
        supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 3)
        supMontaLinha(locLinha, ".", 1, "D", glbTamMascaraUnidade + 3)

        If glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "D", glbTamMascaraUnidade + 4)
            supMontaLinha(locLinha, ".", 1, "D", glbTamMascaraUnidade + glbTamMascaraDepartamento + 4)
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", glbTamMascaraUnidade + glbTamMascaraDepartamento + 5)
            If glbPortaria42 = 1 Then
                ' The composite code is programa (2 digits), subprograma (3), cdDestino and
                ' projeto (3), masked so a dot follows the sixth character; e.g. 4, 12, "1", 5
                ' gives "040121005" and then "040121.005" in 10 columns.
                supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpValores("cdPrograma").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("cdSubprograma").Value, "000", 0, 0) & snpValores("cdDestino").Value & VB6Methods.Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0), "&&&&&&.&&&", 0, 0), 10, "D", glbTamMascaraUnidade + glbTamMascaraDepartamento + 7)
            ElseIf glbPortaria42 = 2 Then
                ' Under the second portaria layout the widths are 3, 4, destino and 3, so a
                ' one-character destino gives 11 characters; the mask places a dot after the
                ' eighth, for 12 columns.
                supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpValores("cdPrograma").Value, "000", 0, 0) & VB6Methods.Format6(snpValores("cdSubprograma").Value, "0000", 0, 0) & snpValores("cdDestino").Value & VB6Methods.Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0), "&&&&&&&&.&&&", 0, 0), 12, "D", glbTamMascaraUnidade + glbTamMascaraDepartamento + 7)
            End If
        Else
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", glbTamMascaraUnidade + 4)
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpValores("cdPrograma").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("cdSubprograma").Value, "000", 0, 0) & snpValores("cdDestino").Value & VB6Methods.Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0), "&&&&&&.&&&", 0, 0), 10, "D", glbTamMascaraUnidade + 6)
            ElseIf glbPortaria42 = 2 Then
                supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpValores("cdPrograma").Value, "000", 0, 0) & VB6Methods.Format6(snpValores("cdSubprograma").Value, "0000", 0, 0) & snpValores("cdDestino").Value & VB6Methods.Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0), "&&&&&&&&.&&&", 0, 0), 12, "D", glbTamMascaraUnidade + 6)
            End If
        End If

        supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(132, " ")

        If glbSaltouPagina Then funImprimeCabecalho()

        strNome = funBuscaProjetoAtiv(snpValores("cdDestino").Value, snpValores("cdProjetoAtividade").Value, snpValores("cdSubprojetoSubatividade").Value, False)
        If strNome = "" Then
            supMontaLinha(locLinha, "Projeto/Atividade não Cadastrado", 40, "E", 1)
        Else
            locDescricaoProjAtiv = strNome
            ' Descriptions whose trimmed length is at most 50 print as they are, cut to 50
            ' characters.
            If VB6Methods.Len6(Trim(locDescricaoProjAtiv)) < 51 Then
                supMontaLinha(locLinha, Strings.Left(locDescricaoProjAtiv, 50), 50, "E", 1)
            Else
                ' Longer descriptions are cut at the last space at or before position 52, and the
                ' text before it is printed; e.g. a space at 48 prints 47 characters.
                For intAux = 52 To 1 Step -1
                    If Mid(locDescricaoProjAtiv, intAux, 1) = " " Then Exit For
                Next intAux
                supMontaLinha(locLinha, Strings.Left(locDescricaoProjAtiv, intAux - 1), intAux - 1, "E", 1)
            End If
        End If

        ' After the description prints, a line of spaces is printed as a separator.
        funImprimeLinha()
        locLinha = VB6Methods.String6(132, " ")
        supImprimeLinha(locLinha, "")

        ' The header is checked again because the separator line may itself have started a new
        ' page.
        If glbSaltouPagina Then funImprimeCabecalho()

    End Sub

End Class
