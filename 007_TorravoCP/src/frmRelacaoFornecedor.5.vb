' Prints the supplier registry report by walking the open snpRelatorio recordset one supplier at a
' time and running a separate query for each related piece of data: bank accounts, activity
' description, address and, under Audesp, credit nature. Each printed line is built in the
' 132-character buffer locLinha with supMontaLinha and sent out with supImprimeLinha. Form-level
' state carries across rows: locTipoCredor and locdsAtividade group suppliers under activity
' headings, and glbSaltouPagina decides when column headings are reprinted. snpRelatorio must
' already be open and positioned before the call. The loop ends at EOF, on cancellation, or at the
' first query that fails.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao.CP.FornecedorAPP
Imports GARMETIX.Financeira.Dominio
Imports System.Linq
Imports Microsoft.Office.Interop
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmRelacaoFornecedor
	Inherits SUControls.SUForm

    Private Sub ImprimeRelacaoCadastral()

        ' Clears the remembered activity heading so that the first page does not repeat a
        ' description left over from an earlier run.
        locdsAtividade = ""

        While Not snpRelatorio.EOF

            ' Cancellation is checked once per supplier, so a supplier whose lines have started
            ' always finishes, and pages already printed stay as they are.
            If modSUPRINT.glbRelatorioCancelado = True Then
                Exit While
            End If

            ' This query only counts the supplier's bank accounts so the page-fit check below can
            ' reserve room for them. It is closed straight away, and the full rows are fetched
            ' again further down.
            glbSQL = "SELECT cdFornecedor FROM ContaCorrenteFornecedor"
            glbSQL = glbSQL & " WHERE cdFornecedor = " & snpRelatorio.Fields("cdFornecedor").Value
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value

            ' On any query failure the mouse pointer is restored and the whole procedure returns,
            ' leaving whatever was already printed in place.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpContaCorrenteFornecedor) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' A supplier needs four fixed lines plus one line per bank account. For example, with
            ' 3 accounts it needs 7 lines, so 6 remaining lines force a new page before the
            ' supplier starts.
            If glbLinhasRestantes < (4 + snpContaCorrenteFornecedor.RecordCount) Then
                supNovaPagina()
                glbSaltouPagina = True
            End If

            snpContaCorrenteFornecedor.Close()

            If glbSaltouPagina Then

                ' Page header: the UG group name, then column headings whose layout must match the
                ' columns used for the detail lines below.
                locLinha = String6(132, " ")

                supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
                supImprimeLinha(locLinha, "")
                supImprimeLinha(locLinha, "")

                ' The heading with the leading UG column is used only when the UG filter is 9000
                ' or more, matching the detail layout chosen further down.
                If Val(mskcdUG.Text) >= 9000 Then
                    supImprimeLinha(" UG Credor Nome                                           Documento               Inscr. Est.        Telefone        Fax", "<N>")
                Else
                    supImprimeLinha("Credor Nome                                             Documento               Inscr. Est.         Telefone         Fax", "<N>")
                End If

                supImprimeLinha("        Endereço                                          Bairro                          Cidade                 CEP        UF", "<N>")
                supImprimeLinha("        Correio Eletrônico                                            Contato               Ativ. Banco Agencia  Conta Corrente", "<N>")
                supImprimeLinha("        Nome Fantasia                          PIS/PASEP      Código CI   Grupo Cargo", "<N>")
                ' The Audesp heading line is printed only when the Audesp block at the end of each
                ' supplier will also be printed.
                If glbUsaAudesp Then
                    supImprimeLinha("        Tipo de Fornecimento/Natureza de Crédito  Descrição", "<N>")
                End If
                supImprimeLinha("", "")

                ' After a page break the current activity heading is repeated, so a group that
                ' continues onto the new page is still labelled.
                If locdsAtividade <> "" Then
                    locLinha = String6(132, " ")
                    supMontaLinha(locLinha, locdsAtividade, 40, "E", 1)
                    supImprimeLinha(locLinha, "")
                End If

            End If

            locLinha = String6(132, " ")

            ' An activity heading is printed when the supplier's activity code is positive and
            ' differs from the last one printed (locTipoCredor), and only if the type checkbox is
            ' set or the activity filter is not 999. Rows are therefore expected to arrive ordered
            ' by activity for the grouping to hold.
            If (chkTipo.Value = 1 Or Val(mskcdAtividade.Text) <> 999) And snpRelatorio.Fields("cdAtividade").Value > 0 AndAlso locTipoCredor <> snpRelatorio.Fields("cdAtividade").Value Then

                locTipoCredor = snpRelatorio.Fields("cdAtividade").Value

                glbSQL = "SELECT * FROM AtividadeFornecedor WHERE cdAtividade = " & locTipoCredor
                ' locTipoCredor has already been updated, so if no AtividadeFornecedor row is
                ' found, nothing is printed for this code and it is not looked up again for the
                ' following suppliers.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardOnly, glbPlataforma, SnpAtividadeFornecedor) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not SnpAtividadeFornecedor.EOF Then
                    supMontaLinha(locLinha, SnpAtividadeFornecedor.Fields("dsAtividade").Value, 40, "E", 1)
                    locdsAtividade = SnpAtividadeFornecedor.Fields("dsAtividade").Value
                    supImprimeLinha(locLinha, "")
                    locLinha = String6(132, " ")
                End If
                SnpAtividadeFornecedor.Close()

            End If

            ' Two layouts exist. With UG 9000 or more, the 4-digit UG goes at column 1, the
            ' supplier code at 6 and the name at 12, cut to 46 characters. Otherwise the supplier
            ' code goes at 2 and the name at 8, cut to 47 characters. All later columns shift by
            ' one or two to match.
            If Val(mskcdUG.Text) >= 9000 Then
                supMontaLinha(locLinha, Format6(snpRelatorio.Fields("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 1)
                supMontaLinha(locLinha, snpRelatorio.Fields("cdFornecedor").Value, 5, "D", 6)
                supMontaLinha(locLinha, Mid$(snpRelatorio.Fields("nmFornecedor").Value, 1, 46), 46, "E", 12)
                If snpRelatorio.Fields("idTipoFornecedor").Value = enumTipoFornecedor.PESSOA_FISICA Then
                    supMontaLinha(locLinha, "CPF", 3, "E", 59)
                    ' The CPF is first zero-padded to 11 digits and then masked. For example,
                    ' 12345678901 becomes 123.456.789-01. A null document prints as blank.
                    supMontaLinha(locLinha, Format6(If(IsNull(snpRelatorio.Fields("nrCGCCPF").Value), "", Format6(CStr(snpRelatorio.Fields("nrCGCCPF").Value), "00000000000", 0, 0)), "&&&.&&&.&&&-&&", 0, 0), 18, "E", 64)
                ElseIf snpRelatorio.Fields("idTipoFornecedor").Value = enumTipoFornecedor.PESSOA_JURIDICA Then
                    supMontaLinha(locLinha, "CNPJ", 4, "E", 59)
                    ' The CNPJ is padded to 14 digits before masking. For example, 1234567000189
                    ' becomes 01234567000189 and prints as 01.234.567/0001-89. Only this type also
                    ' prints the state registration.
                    supMontaLinha(locLinha, Format6(If(IsNull(snpRelatorio.Fields("nrCGCCPF").Value), "", Format6(CStr(snpRelatorio.Fields("nrCGCCPF").Value), "00000000000000", 0, 0)), "&&.&&&.&&&/&&&&-&&", 0, 0), 18, "E", 64)
                    supMontaLinha(locLinha, Mid$(snpRelatorio.Fields("nrInscricaoEstadual").Value, 1, 18), 18, "E", 83)
                ElseIf snpRelatorio.Fields("idTipoFornecedor").Value = enumTipoFornecedor.CTPS Then
                    supMontaLinha(locLinha, "CTPS", 4, "E", 59)
                    supMontaLinha(locLinha, snpRelatorio.Fields("nrInscricaoEstadual").Value, 25, "E", 64)
                ElseIf snpRelatorio.Fields("idTipoFornecedor").Value = enumTipoFornecedor.Identidade Then
                    supMontaLinha(locLinha, "RG", 4, "E", 59)
                    supMontaLinha(locLinha, snpRelatorio.Fields("nrInscricaoEstadual").Value, 25, "E", 64)
                ElseIf snpRelatorio.Fields("idTipoFornecedor").Value > TipoFornecedor.SituacaoProvisoriaPrefeitura And snpRelatorio.Fields("idTipoFornecedor").Value < TipoFornecedor.InscricaoGeral Then
                    supMontaLinha(locLinha, "Insc.G.", 7, "E", 59)
                    supMontaLinha(locLinha, snpRelatorio.Fields("nrInscricaoEstadual").Value, 20, "E", 68)
                Else
                    ' Any other supplier type prints nrCGCCPF trimmed but without a mask or label.
                    supMontaLinha(locLinha, Trim$(snpRelatorio.Fields("nrCGCCPF").Value), 18, "E", 64)
                End If
                supMontaLinha(locLinha, VB.Left(snpRelatorio.Fields("nrTelefone").Value, 15), 15, "E", 102)
                supMontaLinha(locLinha, VB.Left(snpRelatorio.Fields("nrFaxTelex").Value, 15), 15, "E", 118)
            Else
                supMontaLinha(locLinha, snpRelatorio.Fields("cdFornecedor").Value, 5, "D", 2)
                supMontaLinha(locLinha, Mid$(snpRelatorio.Fields("nmFornecedor").Value, 1, 47), 47, "E", 8)
                If snpRelatorio.Fields("idTipoFornecedor").Value = enumTipoFornecedor.PESSOA_FISICA Then
                    supMontaLinha(locLinha, "CPF", 3, "E", 57)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpRelatorio.Fields("nrCGCCPF").Value), "", Format6(CStr(snpRelatorio.Fields("nrCGCCPF").Value), "00000000000", 0, 0)), "&&&.&&&.&&&-&&", 0, 0), 18, "E", 62)
                ElseIf snpRelatorio.Fields("idTipoFornecedor").Value = enumTipoFornecedor.PESSOA_JURIDICA Then
                    supMontaLinha(locLinha, "CNPJ", 4, "E", 57)
                    supMontaLinha(locLinha, Format6(If(IsNull(snpRelatorio.Fields("nrCGCCPF").Value), "", Format6(CStr(snpRelatorio.Fields("nrCGCCPF").Value), "00000000000000", 0, 0)), "&&.&&&.&&&/&&&&-&&", 0, 0), 18, "E", 62)
                    supMontaLinha(locLinha, Mid$(snpRelatorio.Fields("nrInscricaoEstadual").Value, 1, 18), 18, "E", 81)
                ElseIf snpRelatorio.Fields("idTipoFornecedor").Value = enumTipoFornecedor.CTPS Then
                    supMontaLinha(locLinha, "CTPS", 4, "E", 57)
                    supMontaLinha(locLinha, snpRelatorio.Fields("nrInscricaoEstadual").Value, 25, "E", 62)
                ElseIf snpRelatorio.Fields("idTipoFornecedor").Value = enumTipoFornecedor.Identidade Then
                    supMontaLinha(locLinha, "RG", 4, "E", 57)
                    supMontaLinha(locLinha, snpRelatorio.Fields("nrInscricaoEstadual").Value, 25, "E", 62)
                ElseIf snpRelatorio.Fields("idTipoFornecedor").Value > TipoFornecedor.SituacaoProvisoriaPrefeitura And snpRelatorio.Fields("idTipoFornecedor").Value < TipoFornecedor.InscricaoGeral Then
                    supMontaLinha(locLinha, "Insc.G.", 7, "E", 59)
                    supMontaLinha(locLinha, snpRelatorio.Fields("nrInscricaoEstadual").Value, 20, "E", 68)
                Else
                    supMontaLinha(locLinha, Trim$(snpRelatorio.Fields("nrCGCCPF").Value), 18, "E", 62)
                End If
                supMontaLinha(locLinha, VB.Left(snpRelatorio.Fields("nrTelefone").Value, 15), 15, "E", 101)
                supMontaLinha(locLinha, VB.Left(snpRelatorio.Fields("nrFaxTelex").Value, 15), 15, "E", 118)
            End If

            ' Ends the identification line. The address line is then built in a fresh buffer.
            supImprimeLinha(locLinha, "")

            locLinha = String6(132, " ")
            ' A positive street code means the address comes from the street registry tables
            ' (Logradouro, PosicaoLogradouro, Bairro). Otherwise the supplier's free-text address
            ' in LocalExtra is used.
            If snpRelatorio.Fields("cdLogradouro").Value > 0 Then
                'Logradouro atualmente associado
                glbSQL = "SELECT * FROM Logradouro WHERE Logradouro.cdLogradouro =" & snpRelatorio.Fields("cdLogradouro").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpLogradouro) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not snpLogradouro.EOF Then
                    supMontaLinha(locLinha, snpLogradouro.Fields("NmLogradouro").Value, 40, "E", 9)
                End If
                snpLogradouro.Close()

                supMontaLinha(locLinha, snpRelatorio.Fields("NrLogradouro").Value, 8, "E", 49)

                'Buscando o cdLogradouro na tabela Posicao Logradouro
                glbSQL = "SELECT * FROM PosicaoLogradouro WHERE cdLogradouro =" & snpRelatorio.Fields("cdLogradouro").Value
                ' The segment number picks the stretch of the street that supplies the CEP and
                ' neighbourhood.
                glbSQL = glbSQL & " AND nrSegmento = " & snpRelatorio.Fields("nrSegmento").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpPosicaoLogradouro) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not snpPosicaoLogradouro.EOF Then
                    ' The CEP is formatted with a dash, so 1310100 prints as 01310-100. State and
                    ' city come from the form fields locEstado and locCidade rather than from
                    ' these queries.
                    supMontaLinha(locLinha, Format6(snpPosicaoLogradouro.Fields("cdCEP").Value, "00000-000", 0, 0), 9, "D", 114)
                    supMontaLinha(locLinha, locEstado, 2, "E", 125)
                    'Bairro
                    glbSQL = "SELECT * FROM Bairro WHERE cdBairro =" & snpPosicaoLogradouro.Fields("cdBairro").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpBairro) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If Not snpBairro.EOF Then
                        supMontaLinha(locLinha, VB.Left(snpBairro.Fields("nmBairro").Value, 30), 30, "E", 59)
                        ' The city is printed only when the neighbourhood row is found, so a
                        ' missing Bairro row leaves both columns blank.
                        supMontaLinha(locLinha, VB.Left(locCidade, 20), 20, "E", 91)

                    End If
                    snpBairro.Close()
                End If

                snpPosicaoLogradouro.Close()

            Else

                glbSQL = "SELECT * FROM LocalExtra"
                glbSQL = glbSQL & " WHERE cdFornecedor = " & snpRelatorio.Fields("cdFornecedor").Value
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpLocalExtra) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' LocalExtra holds the whole address as text, including city and UF. If no row
                ' exists, only the empty buffer is printed for the address line.
                If Not snpLocalExtra.EOF Then
                    supMontaLinha(locLinha, snpLocalExtra.Fields("NmLogradouro").Value, 40, "E", 9)
                    supMontaLinha(locLinha, snpRelatorio.Fields("NrLogradouro").Value, 8, "E", 49)
                    supMontaLinha(locLinha, VB.Left(snpLocalExtra.Fields("nmBairro").Value, 30), 30, "E", 59)
                    supMontaLinha(locLinha, VB.Left(snpLocalExtra.Fields("nmCidade").Value, 20), 20, "E", 91)
                    supMontaLinha(locLinha, Format6(snpLocalExtra.Fields("cdCEP").Value, "00000-000", 0, 0), 9, "D", 114)
                    supMontaLinha(locLinha, snpLocalExtra.Fields("sgUF").Value, 2, "E", 125)
                End If
                snpLocalExtra.Close()

            End If

            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")

            'ContaCorrenteFornecedor
            glbSQL = "SELECT * FROM ContaCorrenteFornecedor"
            glbSQL = glbSQL & " WHERE cdFornecedor = " & snpRelatorio.Fields("cdFornecedor").Value
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpRelatorio.Fields("cdUnidadeGestora").Value

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpContaCorrenteFornecedor) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supMontaLinha(locLinha, VB.Left(snpRelatorio.Fields("EdInternet").Value, 60), 60, "E", 9)

            supMontaLinha(locLinha, VB.Left(snpRelatorio.Fields("nmContato").Value, 20), 20, "E", 71)
            ' The "###" format prints no digits for an activity code of zero.
            supMontaLinha(locLinha, Format6(snpRelatorio.Fields("cdAtividade").Value, "###", 0, 0), 3, "D", 94)

            If Not snpContaCorrenteFornecedor.EOF Then
                ' Each account prints one line: bank, agency with its check digit after a dash,
                ' and the account number with its check digit. The bank code is written only when
                ' it is positive.
                Do While Not snpContaCorrenteFornecedor.EOF
                    If snpContaCorrenteFornecedor.Fields("cdBanco").Value > 0 Then
                        supMontaLinha(locLinha, snpContaCorrenteFornecedor.Fields("cdBanco").Value, 4, "D", 100)
                    End If

                    supMontaLinha(locLinha, snpContaCorrenteFornecedor.Fields("cdAgencia").Value, 4, "D", 105)
                    If Trim(snpContaCorrenteFornecedor.Fields("dgAgencia").Value) <> "" Then
                        supMontaLinha(locLinha, "-", 1, "E", 109)
                        supMontaLinha(locLinha, snpContaCorrenteFornecedor.Fields("dgAgencia").Value, 2, "E", 110)
                    End If
                    supMontaLinha(locLinha, snpContaCorrenteFornecedor.Fields("cdContaCorrente").Value, 12, "D", 114)
                    If Trim(snpContaCorrenteFornecedor.Fields("dgContaCorrente").Value) <> "" Then
                        supMontaLinha(locLinha, "-", 1, "E", 126)
                        supMontaLinha(locLinha, snpContaCorrenteFornecedor.Fields("dgContaCorrente").Value, 2, "E", 127)
                    End If
                    supImprimeLinha(locLinha, "")
                    snpContaCorrenteFornecedor.MoveNext()
                Loop
            Else
                ' With no accounts, the e-mail/contact line is printed only if something was
                ' actually written into the buffer.
                If locLinha <> String6(132, " ") Then
                    supImprimeLinha(locLinha, "")
                End If
            End If

            snpContaCorrenteFornecedor.Close()

            If snpRelatorio.Fields("nrPIS").Value <> 0 Then
                supMontaLinha(locLinha, Format6(Format6(snpRelatorio.Fields("nrPIS").Value, "00000000000", 0, 0), "&&&&&&&&&&-&", 0, 0), 13, "E", 44)
            End If

            If snpRelatorio.Fields("cdCI").Value <> 0 Then
                supMontaLinha(locLinha, Format6(Format6(snpRelatorio.Fields("cdCI").Value, "00000000000", 0, 0), "&&&&&&&&&&-&", 0, 0), 13, "E", 59)
            End If

            If snpRelatorio.Fields("cdGrupoCboCargo").Value <> 0 Then
                ' The CBO group is printed as 4 digits and the cargo as 2, so group 2521 with
                ' cargo 5 prints 2521 and 05.
                supMontaLinha(locLinha, Format6(snpRelatorio.Fields("cdGrupoCboCargo").Value, "0000", 0, 0), 4, "D", 75)
                supMontaLinha(locLinha, Format6(snpRelatorio.Fields("cdCboCargo").Value, "00", 0, 0), 2, "D", 82)
            End If

            If Trim(snpRelatorio.Fields("nmFantasia").Value) <> "" Then
                supMontaLinha(locLinha, VB.Left(snpRelatorio.Fields("nmFantasia").Value, 30), 30, "E", 9)
            End If

            ' This line is printed only when at least one of PIS, CI, CBO group or trade name is
            ' filled in, so suppliers without them get no blank line here.
            If ((snpRelatorio.Fields("nrPIS").Value > 0 Or snpRelatorio.Fields("cdCI").Value > 0 Or snpRelatorio.Fields("cdGrupoCboCargo").Value > 0 Or Trim(snpRelatorio.Fields("nmFantasia").Value) <> "")) Then
                supImprimeLinha(locLinha, "")
            End If

            If glbUsaAudesp = True Then

                ' The supply type F is shown as Fornecedor, C as Credor, and anything else as
                ' blank. The credit nature code is shown only when it is non-zero.
                supMontaLinha(locLinha, If(snpRelatorio.Fields("idTipoFornecimento").Value = "F", "Fornecedor", If(snpRelatorio.Fields("idTipoFornecimento").Value = "C", "Credor", " ")), 10, "E", "09")
                supMontaLinha(locLinha, If(snpRelatorio.Fields("cdNaturezaCredito").Value <> 0, snpRelatorio.Fields("cdNaturezaCredito").Value, " "), 4, "D", 49)

                glbSQL = "SELECT * FROM NaturezaCredito"
                glbSQL = glbSQL & " WHERE cdNaturezaCredito = " & Val(snpRelatorio.Fields("cdNaturezaCredito").Value)

                ' For UGs whose accounting form is PosteriorLei4320_64, the credit nature is
                ' looked up under the creation UG (glbCdUgCriacao). Otherwise it is looked up
                ' under the supplier's own UG.
                If funBuscaIdFormaContabilizacaoUG(snpRelatorio.Fields("cdUnidadeGestora").Value) = enuTipoBaseDados.PosteriorLei4320_64 Then
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
                Else
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(snpRelatorio.Fields("cdUnidadeGestora").Value)
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpNaturezaCredito) Then
                    Exit Sub
                End If

                If Not snpNaturezaCredito.EOF Then
                    ' The description is cut to 79 characters, starting at column 54.
                    supMontaLinha(locLinha, Mid$(snpNaturezaCredito.Fields("dsNaturezaCredito").Value, 1, 79), 79, "E", 54)
                End If
                snpNaturezaCredito.Close()

                supImprimeLinha(locLinha, "")
            End If

            ' A blank spacer line separates suppliers before the cursor moves on to the next row.
            locLinha = String6(132, " ")
            supImprimeLinha(locLinha, "")

            snpRelatorio.MoveNext()

        End While

    End Sub

End Class
