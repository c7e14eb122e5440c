' Holds helpers for printing paychecks. One strips accents from text before output. One decides
' whether the pay item at the current field position is printed. Two build SQL text: one selects
' the employees, and the other reads each employee's financial record. The SQL builders read
' shared selection state (dadosSelecaoFuncionario, LocDtInicio, locTpCalculo, cboSqCalculo), so
' that state must be filled before they are called. funMontaSQLCadastro also sets LocMascara,
' locNivelCabecalho and LocTamanhoMascara, and for organogram codes above 100 it fills a temporary
' table that its own query joins.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.ModuleCursor
Imports VBLibrary.CASE_Statement
Imports VBLibrary.ModuleDateTime
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports VBLibrary.ModuleFormatString
Imports SULibrary.modSUARQUI
Imports SULibrary.modSUHELP
Imports SULibrary.modSUVARRE
Imports SULibrary.modSUREPORTTAGWORD
Imports VBLibrary.modVB

Partial Public Class clrImprimeContracheque
	Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Walks the string one character at a time and splices each replacement back in place. Every
    ''' replacement is exactly one character, so the length never changes and the loop bound, taken
    ''' once at the start, stays valid. For example, "Ação" becomes "Acao": position 2 is rebuilt as
    ''' Left(1) &amp; "c" &amp; Right(2).
    ''' </summary>
    Private Function funConverteAcento(ByVal pLinha As String) As String

        Dim pLetra As String
        Dim ContLinha As Short
        Dim PDireita As String

        pLetra = ""

        On Error GoTo TrataCaracterAcento

        For ContLinha = 1 To VB6Methods.Len6(pLinha)

            On Error GoTo TrataErroAcento
            ' The second handler replaces the first, so any runtime error inside the loop goes to
            ' TrataCaracterAcento.
            On Error GoTo TrataCaracterAcento

            pLetra = Mid(pLinha, ContLinha, 1)

            Select Case pLetra
                Case "á", "à", "â", "ä", "ã" : pLetra = "a"
                Case "Á", "À", "Â", "Ä", "Ã" : pLetra = "A"
                Case "é", "è", "ê", "ë" : pLetra = "e"
                Case "É", "È", "Ê", "Ë" : pLetra = "E"
                Case "í", "ì", "î", "ï" : pLetra = "i"
                Case "Í", "Ì", "Î", "Ï" : pLetra = "I"
                Case "ó", "ò", "ô", "ö", "õ" : pLetra = "o"
                Case "Ó", "Ò", "Ô", "Ö", "Õ" : pLetra = "O"
                Case "ú", "ù", "û", "ü" : pLetra = "u"
                Case "Ú", "Ù", "Û", "Ü" : pLetra = "U"
                Case "ý", "ÿ" : pLetra = "y"
                Case "Ý" : pLetra = "Y"
                Case "ç" : pLetra = "c"
                Case "Ç" : pLetra = "C"
                Case "ñ" : pLetra = "n"
                Case "Ñ" : pLetra = "N"
                Case "º" : pLetra = "o"
                Case "ª" : pLetra = "a"
                Case Else
                    ' Any other character outside printable ASCII (codes 32 to 126) becomes a
                    ' space. A tab (code 9) is one example.
                    If Not (Asc(pLetra) > 31 And Asc(pLetra) < 127) Then
                        pLetra = " "
                    End If
            End Select
            ' Takes the part after the current position, so the string is rebuilt as prefix,
            ' replaced letter and suffix.
            PDireita = Strings.Right(pLinha, VB6Methods.Len6(pLinha) - ContLinha)

            pLinha = Strings.Left(pLinha, ContLinha - 1) & pLetra & PDireita
        Next ContLinha

        funConverteAcento = pLinha

        Exit Function
TrataErroAcento:
        supSMsgBox("M0055 - Ocorreu um erro na chamada à SUACENTO.DLL.", vbCritical + vbOKOnly)
        glbRelatorioCancelado = True
        Exit Function
' After an error, the translated message is shown and the function ends without assigning a
' converted result.
TrataCaracterAcento:


        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Function

    ''' <summary>
    ''' Reads the pay item type of TabPosicaoCampoFrente(x) and the current snpSelecao record. It
    ''' checks that record's TpCategoria and inRetificacao against a fixed table of types 1 to 7. A
    ''' True assignment gives -1 in this Short result. When locTipoContraCheque is "P", or the type
    ''' is not one of those listed, nothing is assigned and the result is 0.
    ''' </summary>
    Private Function funImprimeTipoVerba() As Short


        If locTipoContraCheque <> "P" Then

            If TabPosicaoCampoFrente(x).cdTipoVerba = 7 Then
                funImprimeTipoVerba = True
            ElseIf TabPosicaoCampoFrente(x).cdTipoVerba = 5 Then
                If snpSelecao("TpCategoria").Value = "D" And snpSelecao("inRetificacao").Value = "C" Then
                    funImprimeTipoVerba = True
                ElseIf snpSelecao("TpCategoria").Value = "P" Or snpSelecao("TpCategoria").Value = "V" Or snpSelecao("TpCategoria").Value = "F" Then
                    If snpSelecao("inRetificacao").Value = "D" Then
                        funImprimeTipoVerba = False
                    Else
                        funImprimeTipoVerba = True
                    End If
                Else
                    funImprimeTipoVerba = False
                End If
            ElseIf TabPosicaoCampoFrente(x).cdTipoVerba = 4 Then
                If snpSelecao("TpCategoria").Value = "P" Or snpSelecao("TpCategoria").Value = "D" Or snpSelecao("TpCategoria").Value = "F" Then
                    funImprimeTipoVerba = True
                Else
                    funImprimeTipoVerba = False
                End If
            ElseIf TabPosicaoCampoFrente(x).cdTipoVerba = 6 Then
                If snpSelecao("TpCategoria").Value = "D" Or snpSelecao("TpCategoria").Value = "V" Or snpSelecao("TpCategoria").Value = "F" Then
                    funImprimeTipoVerba = True
                Else
                    funImprimeTipoVerba = False
                End If
            ElseIf TabPosicaoCampoFrente(x).cdTipoVerba = 1 Then
                If snpSelecao("TpCategoria").Value = "P" Then
                    funImprimeTipoVerba = True
                Else
                    funImprimeTipoVerba = False
                End If
            ElseIf TabPosicaoCampoFrente(x).cdTipoVerba = 2 Then
                ' Type 2 with category "P" prints only when inRetificacao is "D". With category
                ' "D" it prints unless inRetificacao is "C". For example, "D" with "C" gives 0,
                ' while "D" with "B" gives -1.
                If snpSelecao("TpCategoria").Value = "P" Then
                    If snpSelecao("inRetificacao").Value = "D" Then
                        funImprimeTipoVerba = True
                    Else
                        funImprimeTipoVerba = False
                    End If
                ElseIf snpSelecao("TpCategoria").Value = "D" Then
                    If snpSelecao("inRetificacao").Value = "C" Then
                        funImprimeTipoVerba = False
                    Else
                        funImprimeTipoVerba = True
                    End If
                Else
                    funImprimeTipoVerba = False
                End If
            ElseIf TabPosicaoCampoFrente(x).cdTipoVerba = 3 Then
                If snpSelecao("TpCategoria").Value = "V" Then
                    funImprimeTipoVerba = True
                Else
                    funImprimeTipoVerba = False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the employee query from the current selection. Along the way it sets the mask and
    ''' header-length fields that the ORDER BY clause depends on.
    ''' </summary>
    Private Function funMontaSQLCadastro() As String

        funMontaSQLCadastro = ""
        ' An organogram code of 0 (Nothing for a number) falls back to the main organogram before
        ' the mask is looked up.
        If dadosSelecaoFuncionario.cdOrganograma = Nothing Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the larger of the totalization level and the page-break level. For
        ' example, levels 2 and 1 give 2.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        If locNivelCabecalho > 0 Then
            ' The length of the lotação code at that level becomes the prefix length used to group
            ' rows in the ORDER BY clause.
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        Else
            LocTamanhoMascara = 0
        End If



        funMontaSQLCadastro = "SELECT Funcionario.cdMatricula,Funcionario.sqContrato, " & "Funcionario.cdLocal, Funcionario.cdLocalCcheque , nmFuncionario, dtRescisao, cdLotacao "
        funMontaSQLCadastro = funMontaSQLCadastro & " FROM Funcionario, Pessoa, Lotacao" & If(dadosSelecaoFuncionario.cdOrganograma > 100, ",  TMPSELECAOMATRICULAQUEBRA", "")
        funMontaSQLCadastro = funMontaSQLCadastro & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"


        If Not dadosSelecaoFuncionario.inDemitidosMes Then
            ' Keeps employees with no rescission, or whose rescission falls after dtAte plus one
            ' month minus one day. For example, dtAte 03/01 gives #03/31#.
            funMontaSQLCadastro = funMontaSQLCadastro & " AND " & "(Funcionario.dtRescisao is null OR Funcionario.dtRescisao > " & "#" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
        End If


        funMontaSQLCadastro = funMontaSQLCadastro & " AND Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma

        ' Organograms above 100 match through the temporary table that
        ' GERATMPSELECAOMATRICULAQUEBRA fills. The joins added below tie that table to this user
        ' and link its rows back to each contract. Lower codes join Lotacao by location instead.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            Call GERATMPSELECAOMATRICULAQUEBRA(CStr(locTabelaWork), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        Else
            If dadosSelecaoFuncionario.inConsideraLocalCCheque Then
                funMontaSQLCadastro = funMontaSQLCadastro & " AND Lotacao.cdLocal = Funcionario.cdLocalCCheque"
            Else
                funMontaSQLCadastro = funMontaSQLCadastro & " AND Lotacao.cdLocal = Funcionario.cdLocal"
            End If
        End If

        funMontaSQLCadastro = funMontaSQLCadastro & funSQLSelecao(CStr(locTabelaWork), dadosSelecaoFuncionario)


        If dadosSelecaoFuncionario.cdOrganograma > 100 Then

            funMontaSQLCadastro = funMontaSQLCadastro & " AND cdMatriculaTMP = cdMatricula"
            funMontaSQLCadastro = funMontaSQLCadastro & " AND sqContratoTMP = sqContrato"
            funMontaSQLCadastro = funMontaSQLCadastro & " AND cdUsuario =" & glbCdUsuario
            funMontaSQLCadastro = funMontaSQLCadastro & " AND nrUsuario =" & glbNrUsuario
            funMontaSQLCadastro = funMontaSQLCadastro & " AND Lotacao.cdLotacao = TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra"

        End If


        ' Unless the filter option is "M", an employee is kept only if a FichaFinanceira row
        ' exists for the start-date competence and the calculation type, with item 2100 and
        ' retification flag 'B'.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
            funMontaSQLCadastro = funMontaSQLCadastro & " AND exists (SELECT FichaFinanceira.cdMatricula FROM FichaFinanceira "
            funMontaSQLCadastro = funMontaSQLCadastro & " WHERE FichaFinanceira.cdMatricula = Funcionario.CdMatricula"
            funMontaSQLCadastro = funMontaSQLCadastro & " AND FichaFinanceira.SqContrato = Funcionario.SqContrato"
            funMontaSQLCadastro = funMontaSQLCadastro & " AND FichaFinanceira.dtCompetencia = " & "#" & VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "#"
            funMontaSQLCadastro = funMontaSQLCadastro & " AND FichaFinanceira.tpCalculo = " & locTpCalculo
            ' The sequence filter is left out when the calculation type is 3.
            If locTpCalculo <> 3 Then
                funMontaSQLCadastro = funMontaSQLCadastro & " AND FichaFinanceira.sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            funMontaSQLCadastro = funMontaSQLCadastro & " AND FichaFinanceira.cdVerba = 2100"
            funMontaSQLCadastro = funMontaSQLCadastro & " AND FichaFinanceira.inRetificacao = 'B')"
        End If

        funMontaSQLCadastro = funMontaSQLCadastro & " ORDER BY "


        ' Sorting first by the lotação prefix of header length keeps each header group together.
        ' The remaining keys are name then registration for "A", or registration and contract
        ' otherwise.
        If locNivelCabecalho > 0 Then
            funMontaSQLCadastro = funMontaSQLCadastro & " left(cdLotacao, " & LocTamanhoMascara & "),"
        End If

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            funMontaSQLCadastro = funMontaSQLCadastro & " Pessoa.nmFuncionario, "
            funMontaSQLCadastro = funMontaSQLCadastro & " Funcionario.cdMatricula, "
            funMontaSQLCadastro = funMontaSQLCadastro & " Funcionario.sqContrato "
        Else
            funMontaSQLCadastro = funMontaSQLCadastro & " Funcionario.cdMatricula, Funcionario.sqContrato "
        End If

    End Function

    ''' <summary>
    ''' Builds an EXEC call to a procedure whose name ends with LocnmProcedure. The registration and
    ''' contract are each passed twice, followed by the start date, the calculation type, the
    ''' sequence, the organogram and the lotação. The text is also left in LocSQL.
    ''' </summary>
    Private Function funSqlFichaFinanceira(ByVal PMatricula, ByVal PContrato, ByVal PLotacao) As String


        LocSQL = "EXEC sp_LeituraFichaCC" & LocnmProcedure & " "
        LocSQL = LocSQL & PMatricula
        LocSQL = LocSQL & ", " & PContrato
        LocSQL = LocSQL & ", " & PMatricula
        LocSQL = LocSQL & ", " & PContrato
        LocSQL = LocSQL & ", #" & VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "#"
        LocSQL = LocSQL & ", " & locTpCalculo
        ' Val returns 0 when the combo text does not start with a number.
        LocSQL = LocSQL & ", " & Val(cboSqCalculo.Text)
        LocSQL = LocSQL & ", " & dadosSelecaoFuncionario.cdOrganograma
        ' Appending "" turns a null lotação into an empty string, and single quotes are doubled so
        ' the value stays a single SQL literal.
        LocSQL = LocSQL & ", '" & Replace(PLotacao & "", "'", "''") & "'"

        funSqlFichaFinanceira = LocSQL
    End Function

    ''' <summary>
    ''' Keeps the last parTamanho characters of a four-character year. For example, "2024" with 2
    ''' gives Mid at position 3 for 2, which is "24". Sizes other than 1 to 4 leave the result
    ''' unassigned.
    ''' </summary>
    Private Function funTrataAno(ByVal parAno, ByVal parTamanho) As String
        If parTamanho = 4 Then
            funTrataAno = parAno
        ElseIf parTamanho = 3 Then
            funTrataAno = Mid(parAno, 2, 3)
        ElseIf parTamanho = 2 Then
            funTrataAno = Mid(parAno, 3, 2)
        ElseIf parTamanho = 1 Then
            funTrataAno = Mid(parAno, 4, 1)
        End If
    End Function
End Class
