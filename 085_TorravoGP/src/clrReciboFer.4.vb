' Prints the fixed-width, 80-column text blocks of a vacation pay receipt: section banners, the
' employee and period header, and the cargo and lotação group headings. Each routine fills the
' shared line buffer locLinha with supMontaLinha and sends it out with supImprimeLinha. Lines
' therefore appear in call order, and a routine must print its line before another reuses the
' buffer. ImprimeDadosFuncionario reads the current SnpRelatorio row and also looks up the
' employee's vacation base in FichaFinanceira, keeping it in LocBaseFerias. The heading routines
' also use glbSQL as scratch text, so it holds no query after they run.
Option Strict Off
Option Explicit On

Imports GP.DAO, GP.Comum
Imports GP.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary 
Imports LayoutsESocial
Imports GARMETIX.GP.Utils

Partial Public Class clrReciboFer
    Inherits SULibrary.SUControlador

    'Relacao para contra cheque
    Private Sub ImprimeCabecFormadoras()
        ' The buffer is reset to 80 blanks first, and the underscores plus the title add up to
        ' exactly 80 columns (35 + 10 + 35), so the banner fills the line.
        locLinha.Value = Space(80)
        supMontaLinha(locLinha, New String("_", 35) & "FORMADORAS" & New String("_", 35), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "<N>")
    End Sub
    Private Sub ImprimeCabecProventos()
        locLinha.Value = Space(80)
        ' Here 35 + 9 + 36 = 80, and the extra underscore on the right makes up for the
        ' nine-letter title.
        supMontaLinha(locLinha, New String("_", 35) & "PROVENTOS" & New String("_", 36), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "<N>")
    End Sub
    Private Sub ImprimeCabecVantagens()
        locLinha.Value = Space(80)
        supMontaLinha(locLinha, New String("_", 35) & "VANTAGENS" & New String("_", 36), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "<N>")
    End Sub
    Private Sub ImprimeCabecVerbasProcesso20()
        locLinha.Value = Space(80)
        ' Here 23 + 33 + 24 = 80, so this banner also fills the full width.
        supMontaLinha(locLinha, New String("-", 23) & "VERBAS DE FÉRIAS A PAGAR NA FOLHA" & New String("-", 24), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "<N>")
    End Sub

    Private Sub ImprimeDadosFuncionario()
        locTexto = BuscaTexto(snpInstalacaoFerias!CdTextoCabecalhoRecibo.Value)
        loclinhas = supWordWrapString(locTexto, 80, 0, True)

        supImprimeLinha(" ", "")
        locLinha.Value = " "
        supMontaLinha(locLinha, New String("-", 80), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        ' Names longer than 50 characters use nmFuncionario instead of NmPessoa, and in both
        ' branches only the first 62 characters are printed.
        If VB6Methods.Len6(CStr(SnpRelatorio!NmPessoa.Value)) > 50 Then
            ' The padding is 9 minus the raw lengths of matrícula and contract, so matrícula 12345
            ' and contract 1 give 3 spaces, keeping " NOME:" in one column for typical sizes.
            supMontaLinha(locLinha, VB6Methods.Format6(SnpRelatorio!cdMatricula.Value, "#####0-0", 0, 0) & "/" & SnpRelatorio!Sqcontrato.Value & Space(9 - (VB6Methods.Len6(CStr(SnpRelatorio!cdMatricula.Value)) + VB6Methods.Len6(CStr(SnpRelatorio!Sqcontrato.Value)))) & " NOME: " & Mid(SnpRelatorio!nmFuncionario.Value, 1, 62), 80, "E", 1)
        Else
            supMontaLinha(locLinha, VB6Methods.Format6(SnpRelatorio!cdMatricula.Value, "#####0-0", 0, 0) & "/" & SnpRelatorio!Sqcontrato.Value & Space(9 - (VB6Methods.Len6(CStr(SnpRelatorio!cdMatricula.Value)) + VB6Methods.Len6(CStr(SnpRelatorio!Sqcontrato.Value)))) & " NOME: " & Mid(SnpRelatorio!NmPessoa.Value, 1, 62), 80, "E", 1)
        End If
        supImprimeLinha(locLinha.Value, "")
        ' The series number is padded to 5 characters so that "GRUPO FUNCIONAL" starts in the same
        ' column for each employee.
        supMontaLinha(locLinha, "CTPS/SÉRIE: " & VB6Methods.Format6(SnpRelatorio!NrCarteiraProf.Value, "@@@@@@", 0, 0) & " " & SnpRelatorio!nrseriecarteiraprof.Value & Space(5 - VB6Methods.Len6(CStr(SnpRelatorio!nrseriecarteiraprof.Value))) & " GRUPO FUNCIONAL: " & VB6Methods.Format6(SnpRelatorio!cdGrupoFuncional.Value, "###0", 0, 0) & " - " & BuscaGrupo(SnpRelatorio!cdGrupoFuncional.Value), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        supMontaLinha(locLinha, "VINCULO: " & VB6Methods.Format6(SnpRelatorio!cdVinculoEmpregaticio.Value, "#0", 0, 0) & " - " & BuscaVinculo(SnpRelatorio!cdVinculoEmpregaticio.Value), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        ' The lotação name is cut and padded to exactly 40 characters.
        supMontaLinha(locLinha, "LOTAÇÃO: " & supEditaMascara(SnpRelatorio!cdLotacao.Value, locMascara) & " - " & Mid(SnpRelatorio!nmLotacao.Value, 1, 40) & Space(40 - VB6Methods.Len6(Mid(SnpRelatorio!nmLotacao.Value, 1, 40))), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        ' The bank line appears only when the option is checked; otherwise the header is one line
        ' shorter.
        If chkEmiteContaCorrente.Value = vbChecked Then
            supMontaLinha(locLinha, "CÓDIGO DO BANCO:" & VB6Methods.Format6(SnpRelatorio!NrBancoContaCorrente.Value, "@@", 0, 0) & "  CÓDIGO DA AGÊNCIA:" & VB6Methods.Format6(SnpRelatorio!NrAgenciaContaCorrente.Value, "@@@@", 0, 0) & "  NÚMERO DA CONTA:" & VB6Methods.Format6(SnpRelatorio!NrContaCorrente.Value, "@@@@@@@@@@@", 0, 0) & "-" & VB6Methods.Format6(SnpRelatorio!dgContaCorrente.Value, "@@", 0, 0), 80, "E", 1)
            supImprimeLinha(locLinha.Value, "")
        End If
        supImprimeLinha(" ", "")
        ' Each date prints as a two-digit day, the month name from MesExtenso and the year, so day
        ' 5 prints as "05" followed by the month name.
        supMontaLinha(locLinha, "PERÍODO AQUISITIVO DE: " & VB6Methods.Format6(Day(SnpRelatorio!dtInicioPeriodo.Value), "00", 0, 0) & " " & modComum.MesExtenso(Month(SnpRelatorio!dtInicioPeriodo.Value)) & " de " & Year(SnpRelatorio!dtInicioPeriodo.Value) & "    a    " & VB6Methods.Format6(Day(SnpRelatorio!dtFimPeriodo.Value), "00", 0, 0) & " " & modComum.MesExtenso(Month(SnpRelatorio!dtFimPeriodo.Value)) & " de " & Year(SnpRelatorio!dtFimPeriodo.Value), 80, "E", 1)

        supImprimeLinha(locLinha.Value, "")
        supMontaLinha(locLinha, "PERÍODO  CONCESSÃO DE: " & VB6Methods.Format6(Day(SnpRelatorio!dtInicioConcessao.Value), "00", 0, 0) & " " & modComum.MesExtenso(Month(SnpRelatorio!dtInicioConcessao.Value)) & " de " & Year(SnpRelatorio!dtInicioConcessao.Value) & "    a    " & VB6Methods.Format6(Day(SnpRelatorio!DtFimConcessao.Value), "00", 0, 0) & " " & modComum.MesExtenso(Month(SnpRelatorio!DtFimConcessao.Value)) & " de " & Year(SnpRelatorio!DtFimConcessao.Value), 80, "E", 1)

        supImprimeLinha(locLinha.Value, "")
        supMontaLinha(locLinha, New String("-", 80), 80, "E", 1)
        supImprimeLinha(locLinha.Value, "")
        '
        ' Recupera Base Integral
        glbSQL = "Select * from FichaFinanceira where cdMatricula = " & SnpRelatorio!cdMatricula.Value & " and sqContrato = " & SnpRelatorio!Sqcontrato.Value & " and tpCalculo = 3"
        glbSQL = glbSQL & " and sqHabilitacao = " & SnpRelatorio!SqHabilitacaoFicha.Value
        glbSQL = glbSQL & " and DtCompetencia = #"
        ' The competence is the first day of the concession's starting month, rewritten as
        ' mm/dd/yyyy between # delimiters, so a concession starting on day 15 of month 07 yields
        ' "#07/01/yyyy#".
        glbSQL = glbSQL & VB6Methods.Format6("01/" & VB6Methods.Format6(SnpRelatorio!dtInicioConcessao.Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "#"
        ' Verbas 60 and 77 are passed through funVerbaPersonalizada, so the query matches the
        ' codes that function returns rather than the raw numbers.
        glbSQL = glbSQL & " and (CdVerba = " & funVerbaPersonalizada("P", CStr(60), "V")
        glbSQL = glbSQL & "  or  CdVerba = " & funVerbaPersonalizada("P", CStr(77), "V") & ")"
        ''
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWk)) = 0 Then
            If Not snpWk.EOF Then
                ' When no row matches, LocBaseFerias keeps the value it already held.
                LocBaseFerias = snpWk!vlIntegral.Value
            End If
            snpWk.Close()
            supMontaLinha(locLinha, "FALTAS: " & VB6Methods.Format6(VB6Methods.Format6(SnpRelatorio!nrDiasPerdeAusencia.Value, "@@", 0, 0), "!!", 0, 0) & "  Afastamentos: " & VB6Methods.Format6(VB6Methods.Format6(SnpRelatorio!nrDiasPerdeAfastamento.Value, "@@", 0, 0), "!!", 0, 0) & _
            "         REMUNERAÇÃO BASE PARA FÉRIAS:", 74, "E", 1)
            ' The value is written right-aligned in a 14-column field starting at column 67, so it
            ' ends at column 80.
            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(LocBaseFerias, 2), "###,###,##0.00", 0, 0), 14, "D", 67)
            supImprimeLinha(locLinha.Value, "")
            supImprimeLinha(" ", "")
            supMontaLinha(locLinha, "-------------------------DISCRIMINAÇÃO DAS VERBAS PAGAS-------------------------", 80, "E", 1)
            supImprimeLinha(locLinha.Value, "")
            supMontaLinha(locLinha, "COD  RET  DESCRIÇÃO                                                        VALOR", 80, "E", 1)
            supImprimeLinha(locLinha.Value, "")
            ' This flag is set to "S" only after the header has reached the column titles.
            locNaoEmitiuNada.Value = "S"
        End If
    End Sub

    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        ' Here glbSQL serves only as a text buffer for the heading line.
        glbSQL = parcdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        ' locQuebrouCargo is reset to 0 once the cargo heading has been printed.
        locQuebrouCargo = 0
    End Sub

    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim loclác As Short

        If chkImprimeLotacao.Value = vbChecked Then
            ' This prints levels 1 to parNivel from locTabNiveis, each indented by its own Nivel
            ' spaces; with parNivel 0 only the trailing blank line is printed.
            For loclác = 1 To parNivel
                glbSQL = New String(" ", locTabNiveis(loclác).Nivel) & locTabNiveis(loclác).nome
                supImprimeLinha(glbSQL, "<N>")
            Next loclác

            supImprimeLinha("", "")
        End If
    End Sub

End Class
