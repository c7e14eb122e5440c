' Builds the job-position export file. GeraCargo opens an output file, reads every cargo whose
' type has a mapping in SigFisTipoCargoTC, and writes one fixed-width line per cargo. Each line
' joins a location code, the cargo code, the mapped type code, the description and two vacancy
' counts. When a type-7 legal-act movement exists, the number and dates of its legal document
' follow. Progress is shown through the shared progress instance, and the user may cancel mid-run,
' which sets glfCancela and withholds the success result.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SuControls
Imports System.Math

Partial Public Class clrGeraSigfis
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns 0 when the file cannot be opened or any query fails, and True (-1 as a Short) when
    ''' the loop ends with glfCancela still False.
    ''' </summary>
    Private Function GeraCargo() As Short

        Dim rs As VBLibrary.DAORecordset = Nothing
        Dim rsTipoCargo As VBLibrary.DAORecordset = Nothing
        Dim rsMovimento As DAORecordset = Nothing

        Try
            Call modComum.InstanciaProgressoCria("", 1, True, "Aguarde... Gerando Cargos.", " ", " ", " ", False)

            GeraCargo = 0
        ' With none of the four export options ticked, a caller-set glfNmArquivo is kept and
        ' CARGO.TXT is only a default; with any ticked, the name is forced.
        If chkPessoal.Value = 0 And chkBolsa.Value = 0 And chkPensao.Value = 0 And chkProventoPensao.Value = 0 Then
            If glfNmArquivo = "" Then glfNmArquivo = "CARGO.TXT"
        Else
            glfNmArquivo = "CARGO.TXT.TXT"
        End If
        glfNumeroArquivo = AbreArquivo(glfNmArquivo)
        ' AbreArquivo signals failure with -1; nothing has been written yet, so the function just
        ' returns 0.
        If glfNumeroArquivo = -1 Then
            GeraCargo = 0
            Exit Function
        End If

        glfTotalReg = 0

            Call InstanciaProgressoAtualiza("Aguarde... Gerando Cargos.", " ", " ", " ", 0)
            ' The inner join drops any cargo whose tpCargo has no row in SigFisTipoCargoTC, and
            ' ordering by cdCargo fixes the line order in the file.
            If Not supCreateRecordset("SELECT Cargo.cdCargo, Cargo.dsCargo,CArgo.tpCargo
                    FROM  Cargo, SigFisTipoCargoTC
                    WHERE Cargo.tpCargo = SigFisTipoCargoTC.cdTipoCargo
                    ORDER BY Cargo.cdCargo ", 0,
                                    glbDataBaseEmpresa,
                                    glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then
                GeraCargo = 0
                Exit Function
            End If

            Do While Not rs.EOF

                ' The progress window is destroyed before asking; on No it is rebuilt showing the
                ' current count.
                If glbInstanciaProgresso.Cancelado Then
                    Call InstanciaProgressoDestroi()
                    If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                        glfCancela = True
                        ' Jumping to Fim still closes the recordset and the file, keeping the
                        ' lines already written.
                        GoTo Fim
                    Else
                        Call InstanciaProgressoCria("", 1, True, "Aguarde... Gerando Cargos.", CStr(glfTotalReg) & " de " & CStr(rs.RecordCount), " ", " ", False)
                    End If
                End If

                DoEvents6()

                glfTotalReg = glfTotalReg + 1
                Call InstanciaProgressoAtualiza("Aguarde... Gerando Cargos.", CStr(glfTotalReg) & " de " & CStr(rs.RecordCount), " ", " ", 0)

                glfNome = BuscaLocalizacao("")
                ' The location value goes through Val, so a non-numeric result becomes 0000.
                glfRegistro = Format6(Val(glfNome), "0000", 0, 0)
                glfRegistro = glfRegistro & Format6(rs("cdCargo").Value, "###0", 0, 0)
                ' Pads the code to a 10-character field: cdCargo 25 gives "25" plus 8 spaces.
                glfRegistro = glfRegistro & Space(10 - Len6(Trim(Format6(rs("cdCargo").Value, "###0", 0, 0))))
                glfRegistro = glfRegistro & BuscaDescricao("SigfisTipoCargoTC", CStr(rs("tpCargo").Value), "cdTipoCargo", "cdTipoCargoTC", "")
                ' The description field is exactly 40 characters: shorter text is right-padded
                ' with spaces, and longer text is cut to its first 40 characters.
                If Len6(Trim(rs("dsCargo").Value)) < 40 Then

                    glfRegistro = glfRegistro & Trim(rs("dsCargo").Value) & Space(40 - Len6(Trim(rs("dsCargo").Value)))
                Else
                    glfRegistro = glfRegistro & Mid(Trim(rs("dsCargo").Value), 1, 40)
                End If
                ' Two 4-digit vacancy counts follow, first with the flag False, then with True.
                glfRegistro = glfRegistro & Format6(BuscaVagas((rs("cdCargo").Value), False), "0000", 0, 0)
                glfRegistro = glfRegistro & Format6(BuscaVagas((rs("cdCargo").Value), True), "0000", 0, 0)

                ' Looks for a type-7 movement on table 1 keyed by this cargo code; only the first
                ' matching row is used.
                If Not supCreateRecordset(
                    String.Format("SELECT *
                        FROM MovimentoAtoLegalTabela
                        WHERE cdTabela = 1
                            AND cdChave = ""{0}""
                            AND cdTipoMovimentoAto = 7",
                                  rs("cdCargo").Value),
                    0,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                    2,
                    glbPlataforma,
                    rsMovimento) Then
                    GeraCargo = 0
                    Exit Function
                End If
                If Not rsMovimento.EOF Then

                    ' The document number is matched with LIKE after its quotes are doubled, so it
                    ' fits inside the quoted SQL literal.
                    If Not supCreateRecordset(
                        String.Format("SELECT *
                            FROM DocumentoLegal
                            WHERE CdTipoDocumentoLegal = {0}
                                AND DtAnoDocumentoLegal = {1}
                                AND NrDocumentoLegal LIKE ""{2}""",
                                  rsMovimento("CdTipoDocumentoLegal").Value,
                                  rsMovimento("DtAnoDocumentoLegal").Value,
                                  supDuplicaAspas(rsMovimento("NrDocumentoLegal").Value)),
                    0,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                    2,
                    glbPlataforma,
                    rsTipoCargo) Then
                        GeraCargo = 0
                        Exit Function
                    End If

                    ' If the movement exists but no document matches, nothing is appended, so this
                    ' line comes out shorter than the others.
                    If Not rsTipoCargo.EOF Then
                        glfRegistro = glfRegistro & Trim(rsTipoCargo("NrDocumentoLegal").Value) & Space(10 - Len6(Trim(rsTipoCargo("NrDocumentoLegal").Value)))
                        glfRegistro = glfRegistro & Format6(rsTipoCargo("dtEmissao").Value, "ddmmyyyy", 0, 0)
                        ' Layout: 10-character document number, 8-digit emission date, six zeros,
                        ' then the same date again.
                        glfRegistro = glfRegistro & String6(6, "0")
                        glfRegistro = glfRegistro & Format6(rsTipoCargo("dtEmissao").Value, "ddmmyyyy", 0, 0)
                    End If
                    rsTipoCargo.Close()
                Else
                    ' Without a movement, the same 32 positions are filled with blanks and zeros
                    ' so the line keeps its width.
                    glfRegistro = glfRegistro & Space(10)
                    glfRegistro = glfRegistro & Space(8)
                    glfRegistro = glfRegistro & String6(6, "0")
                    glfRegistro = glfRegistro & Space(8)
                End If
                rsMovimento.Close()

                FilePrintLine6(1, glfRegistro)

                rs.MoveNext()
            Loop
            Call InstanciaProgressoDestroi()
Fim:
            rs.Close()
            FileClose6(glfNumeroArquivo)
            If Not glfCancela Then
                GeraCargo = True
            End If
            Exit Function
        Finally
            ' Finally also runs on the early Exit Function paths, closing whichever recordsets
            ' were created.
            If rs IsNot Nothing Then
                rs.Close()
            End If
            If rsTipoCargo IsNot Nothing Then
                rsTipoCargo.Close()
            End If
            If rsMovimento IsNot Nothing Then
                rsMovimento.Close()
            End If
        End Try
    End Function

End Class
