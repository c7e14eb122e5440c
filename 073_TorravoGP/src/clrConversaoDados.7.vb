' Converts employee dependents from fixed-width text files in a user-selected folder into the
' company database. The first line of param2.fpg supplies three verba codes. The first qualifying
' 105P line of instala2.fpg maps up to six verba slots onto the target codes 1004, 1166 and 1158.
' Each line of tabsf2.fpg is then validated and turned into an insert or update of DependenteWork,
' plus DependenteVerba rows for flagged slots. Lines are grouped by matricula and contract: a
' titular header stores per-slot quantities, which go to IncluiDependente0 when the group ends if
' no dependent of that titular received that verba. Rejected lines and unmapped codes are written
' to ErrDepe.Rel, which is shown at the end.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
    Inherits SUControlador
    ''' <summary>
    ''' Runs in three phases over file channel 1, which is reused each time, while channel 2 stays
    ''' open on the error report: read the parameter line, build the slot table from the
    ''' installation file, then convert the dependents file. Fields not declared here, such as
    ''' locLinha, LocX, LocQtDep0 and the previous-group keys, carry state across loop passes. The
    ''' method ends by calling ConverteDependenteNovo, but returns early when no slot maps, when a
    ''' query fails, or on an unexpected insert error.
    ''' </summary>
    Private Sub ConversaoDependente()
        Dim locFrequencia As Short
        Dim locMarca0 As Boolean
        Dim LocPrimeiro As Boolean
        ' Holds column 20 of the latest header line of instala2.fpg. "G" there lets the following
        ' 105P lines apply to any company; otherwise their company code must match glbCdEmpresa.
        ' It starts empty, so 105P lines that come before any header need the company match.
        Dim locMarca2Arquivo As String = ""
        Dim txtArquivofilho As String
        txtArquivofilho = ""
        ' The path comes from the entry selected in the directory list box, so the user's chosen
        ' folder decides which param2.fpg is read; the other two .fpg files below come from the
        ' same folder.
        locArquivotxt = CType(dirArquivo, VB6DirListBox).List(CType(dirArquivo, VB6DirListBox).ListIndex) & "\" & "param2.fpg"
        ' Only the first line is read. It is one long fixed-width record whose columns 1498, 1502
        ' and 1512 each hold a 4-character verba code, which is compared with the installation
        ' file below.
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' The EOF guard leaves txtArquivofilho empty for an empty file. Mid then returns empty for
        ' all three code columns, Val gives 0, no nonzero slot can match, and the method stops at
        ' the missing-installation message.
        If Not EOF6(1) Then
            txtArquivofilho = FileLineInput6(1)
        End If

        FileClose6(1)
        ' Marks that no titular group has been seen yet, so the first group change sets the
        ' previous-group keys from the current line before anything is flushed.
        LocPrimeiro = True
        ' Channel 1 was closed just above, so it can be reopened here on the installation file.
        locArquivotxt = CType(dirArquivo, VB6DirListBox).List(CType(dirArquivo, VB6DirListBox).ListIndex) & "\" & "instala2.fpg"
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' ReDim without Preserve recreates indices 0 to 6 with empty fields. Index 0 is never
        ' used, and slots 1 to 6 line up with the six code columns below. A slot left unmatched
        ' keeps an empty campo1, which later disables its DependenteVerba branch.
        ReDim locVerbaDependente(6)
        ' Output mode creates or truncates ErrDepe.Rel in the current directory. Every rejection
        ' from both the installation scan and the dependents loop goes to channel 2 until it is
        ' closed near the end.
        FileOpen6(2, "ErrDepe.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        While Not EOF6(1)
            locLinha = FileLineInput6(1)
            ' A line with spaces in columns 3-6 acts as a header; its column 20 governs the 105P
            ' lines after it until the next header.
            If Mid(locLinha, 3, 4) = "    " Then
                locMarca2Arquivo = Mid(locLinha, 20, 1)
            End If
            ' Only 105P lines carry the slot layout: six 4-character codes at columns 18, 36, 54,
            ' 72, 90 and 108, each 18 columns apart.
            If Mid(locLinha, 3, 4) = "105P" Then
                ' Columns 7-9 hold a company code compared through Val, so "001" equals a
                ' glbCdEmpresa of 1. After a "G" header the line applies regardless of company.
                If locMarca2Arquivo = "G" OrElse glbCdEmpresa = Val(Mid(locLinha, 7, 3)) Then
                    ' A zero or blank code means the slot is unused, and it is skipped without
                    ' logging.
                    If Val(Mid(locLinha, 18, 4)) <> 0 Then
                        ' Logged when the slot's raw 4-character text matches none of the three
                        ' parameter codes. The mapping tests below compare numerically instead.
                        If Mid(txtArquivofilho, 1498, 4) <> Mid(locLinha, 18, 4) And Mid(txtArquivofilho, 1502, 4) <> Mid(locLinha, 18, 4) And Mid(txtArquivofilho, 1512, 4) <> Mid(locLinha, 18, 4) Then
                            FilePrintLine6(2, "Erro - Verba não Convertida = " & Mid(locLinha, 18, 4))
                        End If
                        ' Each of the three tests can overwrite the slot: a match with column 1498
                        ' maps it to 1004 (SF), 1502 to 1166 (AB), and 1512 to 1158 (IR). campo2
                        ' records the slot number and campo4 starts at "0". If two parameter codes
                        ' are equal, the later test wins; for example, 0050 at both 1498 and 1512
                        ' leaves slot 1 as 1158.
                        If Val(Mid(locLinha, 18, 4)) = Val(Mid(txtArquivofilho, 1498, 4)) Then
                            locVerbaDependente(1).campo1 = "1004"
                            locVerbaDependente(1).campo2 = "1"
                            locVerbaDependente(1).campo3 = "SF"
                            locVerbaDependente(1).campo4 = "0"
                            ' One successful mapping anywhere is enough for the conversion to
                            ' continue past the check after this loop.
                            locMarca0 = True
                        End If
                        If Val(Mid(locLinha, 18, 4)) = Val(Mid(txtArquivofilho, 1502, 4)) Then
                            locVerbaDependente(1).campo1 = "1166"
                            locVerbaDependente(1).campo2 = "1"
                            locVerbaDependente(1).campo3 = "AB"
                            locVerbaDependente(1).campo4 = "0"
                            locMarca0 = True
                        End If
                        If Val(Mid(locLinha, 18, 4)) = Val(Mid(txtArquivofilho, 1512, 4)) Then
                            locVerbaDependente(1).campo1 = "1158"
                            locVerbaDependente(1).campo2 = "1"
                            locVerbaDependente(1).campo3 = "IR"
                            locVerbaDependente(1).campo4 = "0"
                            locMarca0 = True
                        End If
                    End If
                    ' Slot 2 at column 36 uses the same three-way mapping. Slots 3 to 5 below
                    ' repeat it at columns 54, 72 and 90 with their own slot numbers.
                    If Val(Mid(locLinha, 36, 4)) <> 0 Then
                        If Mid(txtArquivofilho, 1498, 4) <> Mid(locLinha, 36, 4) And Mid(txtArquivofilho, 1502, 4) <> Mid(locLinha, 36, 4) And Mid(txtArquivofilho, 1512, 4) <> Mid(locLinha, 36, 4) Then
                            FilePrintLine6(2, "Erro - Verba não Convertida = " & Mid(locLinha, 36, 4))
                        End If
                        If Val(Mid(locLinha, 36, 4)) = Val(Mid(txtArquivofilho, 1498, 4)) Then
                            locVerbaDependente(2).campo1 = "1004"
                            locVerbaDependente(2).campo2 = "2"
                            locVerbaDependente(2).campo3 = "SF"
                            locVerbaDependente(2).campo4 = "0"
                            locMarca0 = True
                        End If
                        If Val(Mid(locLinha, 36, 4)) = Val(Mid(txtArquivofilho, 1502, 4)) Then
                            locVerbaDependente(2).campo1 = "1166"
                            locVerbaDependente(2).campo2 = "2"
                            locVerbaDependente(2).campo3 = "AB"
                            locVerbaDependente(2).campo4 = "0"
                            locMarca0 = True
                        End If
                        If Val(Mid(locLinha, 36, 4)) = Val(Mid(txtArquivofilho, 1512, 4)) Then
                            locVerbaDependente(2).campo1 = "1158"
                            locVerbaDependente(2).campo2 = "2"
                            locVerbaDependente(2).campo3 = "IR"
                            locVerbaDependente(2).campo4 = "0"
                            locMarca0 = True
                        End If
                    End If
                    If Val(Mid(locLinha, 54, 4)) <> 0 Then
                        If Mid(txtArquivofilho, 1498, 4) <> Mid(locLinha, 54, 4) And Mid(txtArquivofilho, 1502, 4) <> Mid(locLinha, 54, 4) And Mid(txtArquivofilho, 1512, 4) <> Mid(locLinha, 54, 4) Then
                            FilePrintLine6(2, "Erro - Verba não Convertida = " & Mid(locLinha, 54, 4))
                        End If
                        If Val(Mid(locLinha, 54, 4)) = Val(Mid(txtArquivofilho, 1498, 4)) Then
                            locVerbaDependente(3).campo1 = "1004"
                            locVerbaDependente(3).campo2 = "3"
                            locVerbaDependente(3).campo3 = "SF"
                            locVerbaDependente(3).campo4 = "0"
                            locMarca0 = True
                        End If
                        If Val(Mid(locLinha, 54, 4)) = Val(Mid(txtArquivofilho, 1502, 4)) Then
                            locVerbaDependente(3).campo1 = "1166"
                            locVerbaDependente(3).campo2 = "3"
                            locVerbaDependente(3).campo3 = "AB"
                            locVerbaDependente(3).campo4 = "0"
                            locMarca0 = True
                        End If
                        If Val(Mid(locLinha, 54, 4)) = Val(Mid(txtArquivofilho, 1512, 4)) Then
                            locVerbaDependente(3).campo1 = "1158"
                            locVerbaDependente(3).campo2 = "3"
                            locVerbaDependente(3).campo3 = "IR"
                            locVerbaDependente(3).campo4 = "0"
                            locMarca0 = True
                        End If
                    End If
                    If Val(Mid(locLinha, 72, 4)) <> 0 Then
                        If Mid(txtArquivofilho, 1498, 4) <> Mid(locLinha, 72, 4) And Mid(txtArquivofilho, 1502, 4) <> Mid(locLinha, 72, 4) And Mid(txtArquivofilho, 1512, 4) <> Mid(locLinha, 72, 4) Then
                            FilePrintLine6(2, "Erro - Verba não Convertida = " & Mid(locLinha, 72, 4))
                        End If
                        If Val(Mid(locLinha, 72, 4)) = Val(Mid(txtArquivofilho, 1498, 4)) Then
                            locVerbaDependente(4).campo1 = "1004"
                            locVerbaDependente(4).campo2 = "4"
                            locVerbaDependente(4).campo3 = "SF"
                            locVerbaDependente(4).campo4 = "0"
                            locMarca0 = True
                        End If
                        If Val(Mid(locLinha, 72, 4)) = Val(Mid(txtArquivofilho, 1502, 4)) Then
                            locVerbaDependente(4).campo1 = "1166"
                            locVerbaDependente(4).campo2 = "4"
                            locVerbaDependente(4).campo3 = "AB"
                            locVerbaDependente(4).campo4 = "0"
                            locMarca0 = True
                        End If
                        If Val(Mid(locLinha, 72, 4)) = Val(Mid(txtArquivofilho, 1512, 4)) Then
                            locVerbaDependente(4).campo1 = "1158"
                            locVerbaDependente(4).campo2 = "4"
                            locVerbaDependente(4).campo3 = "IR"
                            locVerbaDependente(4).campo4 = "0"
                            locMarca0 = True
                        End If
                    End If
                    If Val(Mid(locLinha, 90, 4)) <> 0 Then
                        If Mid(txtArquivofilho, 1498, 4) <> Mid(locLinha, 90, 4) And Mid(txtArquivofilho, 1502, 4) <> Mid(locLinha, 90, 4) And Mid(txtArquivofilho, 1512, 4) <> Mid(locLinha, 90, 4) Then
                            FilePrintLine6(2, "Erro - Verba não Convertida = " & Mid(locLinha, 90, 4))
                        End If
                        If Val(Mid(locLinha, 90, 4)) = Val(Mid(txtArquivofilho, 1498, 4)) Then
                            locVerbaDependente(5).campo1 = "1004"
                            locVerbaDependente(5).campo2 = "5"
                            locVerbaDependente(5).campo3 = "SF"
                            locVerbaDependente(5).campo4 = "0"
                            locMarca0 = True
                        End If
                        If Val(Mid(locLinha, 90, 4)) = Val(Mid(txtArquivofilho, 1502, 4)) Then
                            locVerbaDependente(5).campo1 = "1166"
                            locVerbaDependente(5).campo2 = "5"
                            locVerbaDependente(5).campo3 = "AB"
                            locVerbaDependente(5).campo4 = "0"
                            locMarca0 = True
                        End If
                        If Val(Mid(locLinha, 90, 4)) = Val(Mid(txtArquivofilho, 1512, 4)) Then
                            locVerbaDependente(5).campo1 = "1158"
                            locVerbaDependente(5).campo2 = "5"
                            locVerbaDependente(5).campo3 = "IR"
                            locVerbaDependente(5).campo4 = "0"
                            locMarca0 = True
                        End If
                    End If
                    ' Unlike slots 1-5, a zero sixth code ends the scan at once, after slots 1-5
                    ' have already been filled from this line. No later 105P line is examined.
                    If Val(Mid(locLinha, 108, 4)) = 0 Then Exit While
                    If Mid(txtArquivofilho, 1498, 4) <> Mid(locLinha, 108, 4) And Mid(txtArquivofilho, 1502, 4) <> Mid(locLinha, 108, 4) And Mid(txtArquivofilho, 1512, 4) <> Mid(locLinha, 108, 4) Then
                        FilePrintLine6(2, "Erro - Verba não Convertida = " & Mid(locLinha, 108, 4))
                    End If
                    If Val(Mid(locLinha, 108, 4)) = Val(Mid(txtArquivofilho, 1498, 4)) Then
                        locVerbaDependente(6).campo1 = "1004"
                        locVerbaDependente(6).campo2 = "6"
                        locVerbaDependente(6).campo3 = "SF"
                        locVerbaDependente(6).campo4 = "0"
                        locMarca0 = True
                    End If
                    If Val(Mid(locLinha, 108, 4)) = Val(Mid(txtArquivofilho, 1502, 4)) Then
                        locVerbaDependente(6).campo1 = "1166"
                        locVerbaDependente(6).campo2 = "6"
                        locVerbaDependente(6).campo3 = "AB"
                        locVerbaDependente(6).campo4 = "0"
                        locMarca0 = True
                    End If
                    ' When the sixth code is not the IR code, the scan also ends here. Otherwise
                    ' slot 6 takes 1158 and the scan ends just below. Either way, only the first
                    ' qualifying 105P line is used.
                    If Val(Mid(locLinha, 108, 4)) <> Val(Mid(txtArquivofilho, 1512, 4)) Then Exit While
                    locVerbaDependente(6).campo1 = "1158"
                    locVerbaDependente(6).campo2 = "6"
                    locVerbaDependente(6).campo3 = "IR"
                    locVerbaDependente(6).campo4 = "0"
                    locMarca0 = True
                    Exit While
                End If
            End If
        End While
        FileClose6(1)
        ' Without any mapped slot there is nothing to convert, so the method stops before touching
        ' the database.
        If locMarca0 = False Then
            supSMsgBox("Falta a instalação de dependentes no Sistema Gpcetil.", vbExclamation)
            Exit Sub
        End If
        ' The work table is created before the dependents loop, which queries and fills
        ' DependenteWork for every accepted line.
        CriaTabelaDependenteWork()
        DoEvents6()
        Dim LocVerbaAux As Short
        ' Finds the first slot mapped to 1166 (AB). LocVerbaAux then decides which of slots 3-6
        ' may produce DependenteVerba rows and which header quantity is flushed through
        ' IncluiDependente0 alongside slots 1 and 2. If no slot maps to 1166, it keeps its initial
        ' value 0.
        For locContador = 1 To UBound6(locVerbaDependente, 1)
            If locVerbaDependente(locContador).campo1 = "1166" Then
                LocVerbaAux = locContador
                Exit For
            End If
        Next

        '---------------------------------------------------------
        ' Seleciona todas as tabelas validadas
        glbSQL = "Select * from TabelaValidaCampos where nrTabela = 4"
        ' The validation rows for table 4 stay open in snpTabelaValida until after the loop; a
        ' failed query stops the method here.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpTabelaValida) Then Exit Sub

        '---------------------------------------
        'Gera tabela de dependentes
        locArquivotxt = CType(dirArquivo, VB6DirListBox).List(CType(dirArquivo, VB6DirListBox).ListIndex) & "\" & "tabsf2.fpg"
        ' FileLen is checked after opening, so an empty tabsf2.fpg skips the whole conversion but
        ' still reaches the common close-down below.
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If FileLen(locArquivotxt) > 0 Then
            '----------------------------------------
            'Exclui Todos os Dependentes
            If supFMsgBox("Exclui Todos os Dependentes?", vbYesNo + vbQuestion, 0) = vbYes Then
                ' Deletes verba rows first, then dependents, then persons flagged with
                ' inDependente = -1, so no DependenteVerba row is left pointing at a removed
                ' dependent. Any failing delete ends the method.
                glbSQL = "DELETE FROM DependenteVerba "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma) Then Exit Sub
                glbSQL = "DELETE FROM Dependente "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma) Then Exit Sub
                glbSQL = "DELETE FROM Pessoa where inDependente = -1 "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma) Then Exit Sub
                ' The line counter restarts only after a full wipe. When the user answers No, LocX
                ' keeps whatever value the field already held.
                LocX = 0
            End If

            ' Each line is either a titular header carrying per-slot quantities or one dependent
            ' of the titular identified by columns 3-12. Every rejection jumps to Proximo, which
            ' skips the rest of that line's work.
            While Not EOF6(1)
                locLinha = FileLineInput6(1)
                ' LocX counts every line read, rejected ones included, and is the line number
                ' quoted in the error report.
                LocX += 1
                'Display Item
                CType(txtSequencia, SUControls.ISUControl).Text = Format6(LocX, "######", 0, 0)
                '-----------------------------------------------------
                'Valida críticas de todos os Campos
                glbParametro = funVerificaCriticas(locLinha, 1)

                ' A non-empty result from funVerificaCriticas is the error text. The line is
                ' logged with its matricula (columns 3-8) and dependent number (columns 9-10),
                ' then skipped.
                If glbParametro <> "" Then
                    FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 9, 2) & glbParametro)
                    GoTo Proximo
                End If
                '-------------------------------------------
                ' Verifica se existe o cdpessoa do titular associado ao cdpessoa do dependente 
                glbItemSelect = ProcuraCdPessoaDep(Val(Mid(locLinha, 3, 6)), Val(Mid(locLinha, 11, 2)))

                ' ProcuraCdPessoaDep receives the matricula and the contract from columns 11-12.
                ' The two supRetiraRetorno calls that follow are read, in this order, as the
                ' person code and the matricula.
                Loccdpessoa = Val(supRetiraRetorno())
                LocMatricAux = Val(supRetiraRetorno())
                LocContrAux = Mid(locLinha, 11, 2)

                ' A zero person code means no titular was found for that matricula and contract.
                ' The dependent is logged with its name from columns 24-53 and the line number,
                ' then skipped.
                If Loccdpessoa = 0 Then
                    FilePrintLine6(2, "Erro - Dependente com Matrícula não Cadastrada = " & Mid(locLinha, 3, 6) & " " & Mid(locLinha, 9, 2) & " " & _
                          Mid(locLinha, 24, 30) & " Linha: " & LocX)
                    GoTo Proximo
                End If

                DoEvents6()
                '-----------------------------------
                'PARA TRATAR O CASO DE NOVA MATRICULA E JÁ TEM DEPENDENTES DO TITULAR ANTERIOR
                If LocMatricAux <> LocMatricAntAux Or LocContrAux <> LocContrAntAux Then
                    'TRATA O PRIMEIRO
                    If LocPrimeiro Then
                        ' On the very first group the previous keys are set from the current line,
                        ' so the flush below has no earlier titular to refer to.
                        LocMatricAntAux = LocMatricAux
                        LocContrAntAux = LocContrAux
                        locCdPessoaAux = Loccdpessoa
                        LocPrimeiro = False
                    End If

                    ' Flushes the group that just ended. A slot with a header quantity whose
                    ' campo4 is still "0" had no dependent flagged for that verba, so
                    ' IncluiDependente0 receives the slot and the header count. This runs before
                    ' the previous-group keys are overwritten, so those fields still describe the
                    ' ending titular. Example: header quantity 2 for slot 1 and no dependent with
                    ' "S" in column 56 gives IncluiDependente0(1, 2).
                    If LocQtDep0(1) > 0 And locVerbaDependente(1).campo4 = "0" Then
                        IncluiDependente0(1, LocQtDep0(1))
                        LocQtDep0(1) = 0
                    End If
                    If LocQtDep0(2) > 0 And locVerbaDependente(2).campo4 = "0" Then
                        IncluiDependente0(2, LocQtDep0(2))
                        LocQtDep0(2) = 0
                    End If
                    ' Slot 1 is zeroed when it flushes, so LocQtDep0(1) = 0 blocks this step only
                    ' when slot 1 had a quantity but was already covered by a flagged dependent.
                    ' Example: quantity 3 with campo4 "1" stays 3, and the AB flush is skipped. If
                    ' LocVerbaAux is 1 or 2, that entry was already zeroed above.
                    If LocQtDep0(LocVerbaAux) > 0 And LocQtDep0(1) = 0 And locVerbaDependente(LocVerbaAux).campo4 = "0" Then
                        IncluiDependente0(LocVerbaAux, LocQtDep0(LocVerbaAux))
                        LocQtDep0(LocVerbaAux) = 0
                    End If
                    ' Only now do the previous-group keys move to the new titular; every
                    ' DependenteVerba lookup in this group uses them.
                    LocMatricAntAux = LocMatricAux
                    LocContrAntAux = LocContrAux
                    locCdPessoaAux = Loccdpessoa

                    ' Starts the new group clean: the dependent count, all six quantities, the
                    ' per-slot campo4 flags and the sequence are all reset.
                    locFrequencia = 0
                    LocQtDep0(1) = 0
                    LocQtDep0(2) = 0
                    LocQtDep0(3) = 0
                    LocQtDep0(4) = 0
                    LocQtDep0(5) = 0
                    LocQtDep0(6) = 0
                    locVerbaDependente(1).campo4 = "0"
                    locVerbaDependente(2).campo4 = "0"
                    locVerbaDependente(3).campo4 = "0"
                    locVerbaDependente(4).campo4 = "0"
                    locVerbaDependente(5).campo4 = "0"
                    locVerbaDependente(6).campo4 = "0"
                    locSeqDep = 0
                    ' A header line has dependent number 00 and both name fields blank. Its
                    ' quantities sit in 2-digit fields at columns 59, 64, 69, 74, 79 and 84, five
                    ' apart. They are stored for the flush at the next group change or after the
                    ' loop, and the header itself is not converted.
                    If Val(Mid(locLinha, 9, 2)) = 0 And Trim(Mid(locLinha, 24, 30)) = "" And Trim(Mid(locLinha, 179, 50)) = "" Then
                        LocQtDep0(1) = Val(Mid(locLinha, 59, 2))
                        LocQtDep0(2) = Val(Mid(locLinha, 64, 2))
                        LocQtDep0(3) = Val(Mid(locLinha, 69, 2))
                        LocQtDep0(4) = Val(Mid(locLinha, 74, 2))
                        LocQtDep0(5) = Val(Mid(locLinha, 79, 2))
                        LocQtDep0(6) = Val(Mid(locLinha, 84, 2))
                        GoTo Proximo
                    End If

                End If
                'CRIA REGISTRO COM DADOS DO TITULAR
                If Trim(Mid(locLinha, 24, 30)) = "" And Trim(Mid(locLinha, 179, 50)) = "" And Val(Mid(locLinha, 9, 2)) > 0 Then GoTo Proximo
                ' The birth date in columns 16-23 must be eight digits; anything else is logged
                ' and the line skipped.
                If Not IsNumeric6(Mid(locLinha, 16, 8)) Then
                    FilePrintLine6(2, "Dependente com Data Nasc. Inválida Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Data = " & Mid(locLinha, 16, 8))
                    GoTo Proximo
                End If
                ' The "00/00/0000" mask turns the digits into a date-shaped string (01011990
                ' becomes 01/01/1990), which IsDate6 then checks.
                If Not IsDate6(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)) Then
                    FilePrintLine6(2, "Dependente com Data Nasc. Inválida Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Data = " & Mid(locLinha, 16, 8))
                    GoTo Proximo
                End If
                ' Years before 1753 are rejected; the same lower limit is applied to every
                ' suspension date below.
                If Year(CDate6(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0))) < 1753 Then
                    FilePrintLine6(2, "Dependente com Data Nasc. Inválida Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Data = " & Mid(locLinha, 16, 8))
                    GoTo Proximo
                End If
                '--------------------------------------------
                If Trim(Mid(locLinha, 16, 8)) <> "" Then
                    If Not IsDate6(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)) And Val(Mid(locLinha, 9, 2)) > 0 Then
                        GoTo Proximo
                    End If
                End If
                ' Sex must be blank, M or F. An invalid value is only logged, and the dependent is
                ' still converted with it.
                If Not (Trim(Mid(locLinha, 86, 1)) = "" Or Mid(locLinha, 86, 1) = "M" Or Mid(locLinha, 86, 1) = "F") Then
                    FilePrintLine6(2, "Dependente com Sexo Inválido Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX)
                End If
                '---------------------------------------------
                'TRATAMENTO DE DATAS DE SUSPENSÃO DE SALÁRIO FAMÍLIA, PENSÃO E IRRF.
                '---------------------------------------------------------------------------
                If Not IsDate6(Format6(Mid(locLinha, 229, 8), "00/00/0000", 0, 0)) Then
                    ' For the salário família suspension date in columns 229-236, an unparseable
                    ' value is accepted only as all zeros or blanks, meaning no suspension.
                    ' 00000000 masks to 00/00/0000, which is not a date, and lands here. Any other
                    ' invalid text is logged and the line skipped.
                    If Mid(locLinha, 229, 8) <> "00000000" And Trim(Mid(locLinha, 229, 8)) <> "" Then      'vazio
                        FilePrintLine6(2, "Dependente com Data de Suspensão Salário Família inválida Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Data = " & Mid(locLinha, 229, 8))
                        GoTo Proximo
                    End If
                Else
                    ' A parseable suspension date must still fall in 1753 or later.
                    If Year(CDate6(Format6(Mid(locLinha, 229, 8), "00/00/0000", 0, 0))) < 1753 Then
                        FilePrintLine6(2, "Dependente Data de Suspensão Salário Família inválida Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Data = " & Mid(locLinha, 229, 8))
                        GoTo Proximo
                    End If
                End If
                If IsDate6(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)) Then
                    If IsDate6(Format6(Mid(locLinha, 229, 8), "00/00/0000", 0, 0)) Then
                        ' Both dates are rendered as yyyymmdd, so string comparison orders them by
                        ' date: 19991231 sorts before 20000101. A suspension on the last day of
                        ' 1999 against a birth on the first day of 2000 is therefore rejected.
                        If Format6(DateValue(Format6(Mid(locLinha, 229, 8), "00/00/0000", 0, 0)), "yyyymmdd", 0, 0) < Format6(DateValue(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)), "yyyymmdd", 0, 0) Then
                            FilePrintLine6(2, "Dependente com Data de Suspensão Salário Família menor que Data de Nasc. Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Nasc = " & Mid(locLinha, 16, 8) & " Susp = " & Mid(locLinha, 229, 8))
                            GoTo Proximo
                        End If
                    End If
                End If
                '-------------------------
                If Not IsDate6(Format6(Mid(locLinha, 237, 8), "00/00/0000", 0, 0)) Then
                    ' The IR suspension date in columns 237-244 follows the same three rules:
                    ' empty or zero allowed, year from 1753, not before birth.
                    If Mid(locLinha, 237, 8) <> "00000000" And Trim(Mid(locLinha, 237, 8)) <> "" Then      'vazio
                        FilePrintLine6(2, "Dependente com Data de Suspensão IR inválida Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Data = " & Mid(locLinha, 237, 8))
                        GoTo Proximo
                    End If
                Else
                    If Year(CDate6(Format6(Mid(locLinha, 237, 8), "00/00/0000", 0, 0))) < 1753 Then
                        FilePrintLine6(2, "Dependente Data de Suspensão IR inválida Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Data = " & Mid(locLinha, 237, 8))
                        GoTo Proximo
                    End If
                End If
                If IsDate6(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)) Then
                    If IsDate6(Format6(Mid(locLinha, 237, 8), "00/00/0000", 0, 0)) Then
                        If Format6(DateValue(Format6(Mid(locLinha, 237, 8), "00/00/0000", 0, 0)), "yyyymmdd", 0, 0) < Format6(DateValue(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)), "yyyymmdd", 0, 0) Then
                            FilePrintLine6(2, "Dependente com Data de Suspensão IR menor que Data de Nasc. Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Nasc = " & Mid(locLinha, 16, 8) & " Susp = " & Mid(locLinha, 237, 8))
                            GoTo Proximo
                        End If
                    End If
                End If

                '----------------------------
                If Not IsDate6(Format6(Mid(locLinha, 245, 8), "00/00/0000", 0, 0)) Then
                    ' The pensão suspension date in columns 245-252 follows the same rules.
                    If Mid(locLinha, 245, 8) <> "00000000" And Trim(Mid(locLinha, 245, 8)) <> "" Then      'vazio
                        FilePrintLine6(2, "Dependente com Data de Suspensão Pensão inválida Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Data = " & Mid(locLinha, 245, 8))
                        GoTo Proximo
                    End If
                Else
                    If Year(CDate6(Format6(Mid(locLinha, 245, 8), "00/00/0000", 0, 0))) < 1753 Then
                        FilePrintLine6(2, "Dependente Data de Suspensão Pensão inválida Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Data = " & Mid(locLinha, 245, 8))
                        GoTo Proximo
                    End If
                End If
                If IsDate6(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)) Then
                    If IsDate6(Format6(Mid(locLinha, 245, 8), "00/00/0000", 0, 0)) Then
                        If Format6(DateValue(Format6(Mid(locLinha, 245, 8), "00/00/0000", 0, 0)), "yyyymmdd", 0, 0) < Format6(DateValue(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)), "yyyymmdd", 0, 0) Then
                            FilePrintLine6(2, "Dependente com Data de Suspensão Pensão menor que Data de Nasc. Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Nasc = " & Mid(locLinha, 16, 8) & " Susp = " & Mid(locLinha, 245, 8))
                            GoTo Proximo
                        End If
                    End If
                End If

                '----------------
                If Not IsDate6(Format6(Mid(locLinha, 253, 8), "00/00/0000", 0, 0)) Then
                    ' The abono família suspension date in columns 253-260 follows the same rules;
                    ' it is the last date validated before the transaction starts.
                    If Mid(locLinha, 253, 8) <> "00000000" And Trim(Mid(locLinha, 253, 8)) <> "" Then      'vazio
                        FilePrintLine6(2, "Dependente com Data de Suspensão Abono Família inválida Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Data = " & Mid(locLinha, 253, 8))
                        GoTo Proximo
                    End If
                Else
                    If Year(CDate6(Format6(Mid(locLinha, 253, 8), "00/00/0000", 0, 0))) < 1753 Then
                        FilePrintLine6(2, "Dependente Data de Suspensão Abono Família inválida Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Data = " & Mid(locLinha, 253, 8))
                        GoTo Proximo
                    End If
                End If
                If IsDate6(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)) Then
                    If IsDate6(Format6(Mid(locLinha, 253, 8), "00/00/0000", 0, 0)) Then
                        If Format6(DateValue(Format6(Mid(locLinha, 253, 8), "00/00/0000", 0, 0)), "yyyymmdd", 0, 0) < Format6(DateValue(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)), "yyyymmdd", 0, 0) Then
                            FilePrintLine6(2, "Dependente com Data de Suspensão Abono Família menor que Data de Nasc. Matr. = " & Mid(locLinha, 3, 6) & " Linha: " & LocX & " Nasc = " & Mid(locLinha, 16, 8) & " Susp = " & Mid(locLinha, 253, 8))
                            GoTo Proximo
                        End If
                    End If
                End If

                '---------------------------------------------
                'beginTrans
                supBeginTrans()

                '---------------------------------------
                'INCLUSÃO DE DEPENDENTES
                '--------------------------------------------
                locFrequencia = locFrequencia + 1
                ' From here on the work runs inside the transaction opened above. locFrequencia
                ' counts dependents converted in the current group, and locSeqDep takes the raw
                ' 2-character dependent number.
                locSeqDep = Mid(locLinha, 9, 2)
                '--------------------------------------
                'Gera tabela de dependentes
                glbSQL = "Select * from DependenteWork"
                ' DependenteWork is keyed by person code and dependent number. The snapshot
                ' decides between insert and update and stays open in snpWork until the line's
                ' work ends.
                glbSQL = glbSQL & " where CdPessoa =" & Loccdpessoa
                glbSQL = glbSQL & " and cdDependente =" & Val(Mid(locLinha, 9, 2))
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpWork) Then Exit Sub
                ' With no row yet, all fifteen columns are inserted in the listed order; each
                ' value appended below must line up with that list.
                If snpWork.EOF Then
                    glbSQL = "INSERT INTO DependenteWork ("
                    glbSQL = glbSQL + "cdPessoa, "
                    glbSQL = glbSQL + "CdDependente, "
                    glbSQL = glbSQL + "NmDependente, "
                    glbSQL = glbSQL + "DtNascimento, "
                    glbSQL = glbSQL + "TpSexoDependente, "
                    glbSQL = glbSQL + "cdGrauDependencia, "
                    glbSQL = glbSQL + "cdDeficiente,"
                    glbSQL = glbSQL + "inEstuda,"
                    glbSQL = glbSQL + "InTrabalha,"
                    glbSQL = glbSQL + "cdTipoDeficiencia,"
                    glbSQL = glbSQL + "nmCartorio,"
                    glbSQL = glbSQL + "nrFolha,"
                    glbSQL = glbSQL + "nrLivro,"
                    glbSQL = glbSQL + "nrRegistro,"
                    glbSQL = glbSQL + "dtRegistro)"
                    glbSQL = glbSQL + "VALUES ("
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(Loccdpessoa)
                    glbSQL = glbSQL & ", " & Val(Mid(locLinha, 9, 2)) '(cddependente)

                    ' Inclusão do Nome do Dependente 
                    If Mid(locLinha, 24, 30) <> "" And Mid(locLinha, 179, 50) = "" Then
                        ' Mid returns an empty string only when the line ends before the field
                        ' starts. The 30-character name at column 24 is therefore used only for
                        ' lines that stop before column 179; otherwise the 50-character name at
                        ' column 179 is taken. Either name passes through Converte_TextoC and
                        ' supDuplicaAspas before being wrapped in double quotes.
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locLinha, 24, 30))) & Chr(34)  '(@NmDependente)
                    ElseIf Mid(locLinha, 179, 50) <> "" Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locLinha, 179, 50))) & Chr(34)  '(@NmDependente)
                    End If


                    ' Inclui a data de nascimento
                    If Mid(locLinha, 16, 8) = "00000000" Or Trim(Mid(locLinha, 16, 8)) = "" Then
                        ' All zeros or blanks become SQL null; validation above has already
                        ' rejected any other non-date.
                        glbSQL = glbSQL + ", null"
                    Else
                        ' DateValue parses the masked text, and the result is written as a
                        ' #mm/dd/yyyy# literal, so the month comes first in the SQL text.
                        glbSQL = glbSQL & ", #" & Format6(DateValue(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                    End If

                    ' Sex from column 86 passes through TrataNulo with "S" and is then quoted.
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(Mid(locLinha, 86, 1), "S")) & Chr(34)
                    ' Grau comes from columns 54-55 and is zero-padded to two digits, so 3 becomes
                    ' 03.
                    glbSQL = glbSQL & ", " & Format6(Val(Mid(locLinha, 54, 2)), "00", 0, 0) '(cdgrau)
                    ' cdDeficiente is always 2. The study and work flags in columns 87 and 88 map
                    ' S to -1 and anything else to 0.
                    glbSQL = glbSQL + ", 2" '(cdDeficiente)
                    If Mid(locLinha, 87, 1) = "S" Then
                        glbSQL = glbSQL & ",-1" '(inEstuda)
                    Else
                        glbSQL = glbSQL & ",0" '(inEstuda)
                    End If
                    If Mid(locLinha, 88, 1) = "S" Then
                        glbSQL = glbSQL & ",-1" '(inTrabalha)
                    Else
                        glbSQL = glbSQL & ",0" '(inTrabalha)
                    End If
                    ' The deficiency type in columns 89-90 is stored when it is a number from 0 to
                    ' 5. A blank or other non-numeric value becomes 0. Any other number, such as
                    ' 07, is logged and the line skipped.
                    If IsNumeric6(Mid(locLinha, 89, 2)) Then
                        Select Case Val(Mid(locLinha, 89, 2))
                            Case 0, 1, 2, 3, 4, 5
                                glbSQL = glbSQL & "," & Val(Mid(locLinha, 89, 2))  '(cdtipoDeficiencia)
                            Case Else
                                FilePrintLine6(2, "Dependente com Tipo Deficiência Inválida Matr. = " & Mid(locLinha, 3, 6) & " => " & Mid(locLinha, 89, 2) & " Linha: " & LocX)
                                GoTo Proximo
                        End Select
                    Else
                        glbSQL = glbSQL & ",0" '(cdtipoDeficiencia)
                    End If

                    ' Registry fields from columns 91-178 go through TrataNulo or TrataCampoNulo
                    ' with a type letter. Only nmCartorio and nrLivro are quoted here; the others
                    ' are appended as returned.
                    glbSQL = glbSQL & "," & Chr(34) & supDuplicaAspas(TrataNulo(Mid(locLinha, 91, 50), "S")) & Chr(34) '(nmCartorio)

                    glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 141, 10), "V")   '(nrFolha)

                    glbSQL = glbSQL & "," & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 151, 10), "S")) & Chr(34)  '(nrLivro)

                    glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 161, 10), "V")  '(nrRegistro)

                    glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 171, 8), "D")  '(dtRegistro)

                    glbSQL = glbSQL + ")"

                Else
                    ' An existing row is updated only in name, birth date, sex and grau. Its
                    ' deficiency, study, work and registry columns keep their stored values.
                    glbSQL = "update DependenteWork set"

                    ' Inclui o nome do dependente
                    If Mid(locLinha, 24, 30) <> "" And Mid(locLinha, 179, 50) = "" Then
                        glbSQL = glbSQL & " NmDependente =" & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locLinha, 24, 30))) & Chr(34)  '(pessoa.@NmDependente)
                    ElseIf Mid(locLinha, 179, 50) <> "" Then
                        glbSQL = glbSQL & " NmDependente =" & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locLinha, 179, 50))) & Chr(34)  '(pessoa.@NmDependente)
                    End If

                    ' Inclui a Data de Nascimento
                    If Mid(locLinha, 16, 8) = "00000000" Or Trim(Mid(locLinha, 16, 8)) = "" Then
                        glbSQL = glbSQL + ", DtNascimento = null"
                    Else
                        glbSQL = glbSQL & ", DtNascimento =#" & Format6(DateValue(Format6(Mid(locLinha, 16, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                    End If

                    glbSQL = glbSQL & ", TpSexoDependente =" & Chr(34) & supDuplicaAspas(TrataNulo(Mid(locLinha, 86, 1), "S")) & Chr(34)

                    glbSQL = glbSQL & ", cdGrauDependencia =" & Format6(Val(Mid(locLinha, 54, 2)), "00", 0, 0)
                    glbSQL = glbSQL & " where CdPessoa =" & Loccdpessoa
                    glbSQL = glbSQL & " and cdDependente =" & Val(Mid(locLinha, 9, 2))
                End If

                ' Runs the insert or update; a failure ends the method.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma) Then Exit Sub

                '--------------------------
                'Verbas de dependentes teste 1
                If Mid(locLinha, 56, 1) = "S" AndAlso locVerbaDependente(1).campo1 <> "" Then
                    ' Slot 1 is granted when column 56 is S and the slot was mapped. Setting
                    ' campo4 to "1" records that this titular's group already has a dependent with
                    ' the verba, so slot 1's header quantity is not flushed through
                    ' IncluiDependente0.
                    locVerbaDependente(1).campo4 = "1"
                    glbSQL = "select * from DependenteVerba"
                    ' The duplicate check uses LocMatricAntAux and LocContrAntAux, which by now
                    ' equal the current line's matricula and contract. The call without a
                    ' recordset argument leaves its result in glbSnapShot.
                    glbSQL = glbSQL & " where CdMatricula =" & LocMatricAntAux ' cdmatricula
                    glbSQL = glbSQL & " and sqContrato = " & Val(LocContrAntAux) 'sequencia do contrato
                    glbSQL = glbSQL & " and CdDependente = " & Val(Mid(locLinha, 9, 2)) ' cddependente
                    glbSQL = glbSQL & " and cdVerba =" & Val(locVerbaDependente(1).campo1) ' cdverba
                    glbSQL = glbSQL & " and cdPessoa = " & Loccdpessoa 'cdpessoa
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma) Then Exit Sub
                    ' Only a missing combination is inserted; an existing one is left unchanged.
                    If glbSnapShot.EOF Then
                        glbSQL = "INSERT INTO DependenteVerba ("
                        glbSQL = glbSQL + "CdMatricula, "
                        glbSQL = glbSQL + "sqContrato, "
                        glbSQL = glbSQL + "cdPessoa, "
                        glbSQL = glbSQL + "CdDependente, "
                        glbSQL = glbSQL + "CdVerba, "
                        glbSQL = glbSQL + "NrIdadeLimite, "
                        glbSQL = glbSQL + "cdFaixaIdade, "
                        glbSQL = glbSQL + "cdFaixaCalculo, "
                        glbSQL = glbSQL + "inProporcionalInicio, "
                        glbSQL = glbSQL + "dtSuspensao) "
                        glbSQL = glbSQL + "VALUES ("
                        glbSQL = glbSQL & LocMatriculaAux   ' matrícula
                        glbSQL = glbSQL & ", " & Val(LocContrAux) ' seqcontrato
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Loccdpessoa) ' cdpessoa 
                        glbSQL = glbSQL & ", " & Val(Mid(locLinha, 9, 2)) 'cddependente
                        glbSQL = glbSQL & ", " & Val(locVerbaDependente(1).campo1)  ' cdverba
                        ' The two digits after the flag, columns 57-58, are stored as
                        ' NrIdadeLimite. The faixa and proporcional columns are always 0.
                        glbSQL = glbSQL & ", " & Format6(Val(Mid(locLinha, 57, 2)), "00", 0, 0) ' identificador

                        glbSQL = glbSQL & ", " & 0 ' faixaidade
                        glbSQL = glbSQL & ", " & 0 ' faixacalculo
                        glbSQL = glbSQL & ", " & 0 ' proporcional

                        ' Slot 1 takes its suspension date from columns 229-236, written as null
                        ' when it is zeros or blank.
                        If Mid(locLinha, 229, 8) = "00000000" Or Trim(Mid(locLinha, 229, 8)) = "" Then
                            glbSQL = glbSQL + ", NULL"
                        Else
                            glbSQL = glbSQL & ", #" & Format6(DateValue(Format6(Mid(locLinha, 229, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        End If
                        glbSQL = glbSQL + ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma) Then
                            ' Error 3146 from the insert is reported as a duplicate verba, and
                            ' processing continues with the next slot. Any other error shows a
                            ' message, closes snpWork and stops the method.
                            If Err.Number = 3146 Then
                                FilePrintLine6(2, "Verba Dependente Duplicada  Matr. = " & Mid(locLinha, 3, 6) & " Verba= " & Val(locVerbaDependente(1).campo1) & " Linha: " & LocX)
                            Else
                                supSMsgBox(Err.Number & " - " & ErrorToString(), vbCritical)
                                snpWork.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                    ' glbSnapShot is closed on both the insert path and the already-present path.
                    glbSnapShot.Close()
                End If

                'Verbas de dependentes teste 2
                If Mid(locLinha, 61, 1) = "S" AndAlso locVerbaDependente(2).campo1 <> "" Then
                    ' Slot 2 mirrors slot 1, with its flag at column 61, value at 62-63 and
                    ' suspension date at 237-244. It is always considered, independent of
                    ' LocVerbaAux.
                    locVerbaDependente(2).campo4 = "1"
                    glbSQL = "select * from DependenteVerba"
                    glbSQL = glbSQL & " where CdMatricula =" & LocMatricAntAux
                    glbSQL = glbSQL & " and sqContrato = " & Val(LocContrAntAux)
                    glbSQL = glbSQL & " and CdDependente = " & Val(Mid(locLinha, 9, 2))
                    glbSQL = glbSQL & " and cdVerba =" & Val(locVerbaDependente(2).campo1)
                    glbSQL = glbSQL & " and cdPessoa = " & Loccdpessoa
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF Then
                        glbSQL = "INSERT INTO DependenteVerba ("
                        glbSQL = glbSQL + "CdMatricula, "
                        glbSQL = glbSQL + "sqContrato, "
                        glbSQL = glbSQL + "cdPessoa, "
                        glbSQL = glbSQL + "CdDependente, "
                        glbSQL = glbSQL + "CdVerba, "
                        glbSQL = glbSQL + "NrIdadeLimite, "
                        glbSQL = glbSQL + "cdFaixaIdade, "
                        glbSQL = glbSQL + "cdFaixaCalculo, "
                        glbSQL = glbSQL + "inProporcionalInicio, "
                        glbSQL = glbSQL + "dtSuspensao) "
                        glbSQL = glbSQL + "VALUES ("
                        glbSQL = glbSQL & LocMatriculaAux   ' matrícula
                        glbSQL = glbSQL & ", " & Val(LocContrAux) ' seqcontrato

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Loccdpessoa) ' cdpessoa
                        glbSQL = glbSQL & ", " & Val(Mid(locLinha, 9, 2)) 'cddependente
                        glbSQL = glbSQL & ", " & Val(locVerbaDependente(2).campo1)  ' cdverba
                        glbSQL = glbSQL & ", " & Format6(Val(Mid(locLinha, 62, 2)), "00", 0, 0) ' identificador

                        glbSQL = glbSQL & ", " & 0 ' faixaidade
                        glbSQL = glbSQL & ", " & 0 ' faixacalculo
                        glbSQL = glbSQL & ", " & 0 ' proporcional

                        If Mid(locLinha, 237, 8) = "00000000" Or Trim(Mid(locLinha, 237, 8)) = "" Then
                            glbSQL = glbSQL + ", NULL"
                        Else
                            glbSQL = glbSQL & ", #" & Format6(DateValue(Format6(Mid(locLinha, 237, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        End If

                        glbSQL = glbSQL + ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma) Then
                            If Err.Number = 3146 Then
                                FilePrintLine6(2, "Verba Dependente Duplicada  Matr. = " & Mid(locLinha, 3, 6) & " Verba= " & Val(locVerbaDependente(2).campo1) & " Linha: " & LocX)
                            Else
                                supSMsgBox(Err.Number & " - " & ErrorToString(), vbCritical)
                                snpWork.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                    glbSnapShot.Close()
                End If

                'Verbas de dependentes teste 3
                If Mid(locLinha, 66, 1) = "S" And LocVerbaAux = 3 AndAlso locVerbaDependente(3).campo1 <> "" Then
                    ' Slots 3 to 6 are handled only when that slot is the 1166 slot found earlier,
                    ' so at most one of them is converted per line. Their flag, value and date
                    ' columns follow the same pattern: 66, 67-68 and 245 here, then 71, 72-73 and
                    ' 253; 76, 77-78 and 261; and 81, 82-83 and 269.
                    locVerbaDependente(3).campo4 = "1"
                    glbSQL = "select * from DependenteVerba"
                    glbSQL = glbSQL & " where CdMatricula =" & LocMatricAntAux
                    glbSQL = glbSQL & " and sqContrato = " & Val(LocContrAntAux)
                    glbSQL = glbSQL & " and CdDependente = " & Val(Mid(locLinha, 9, 2))
                    glbSQL = glbSQL & " and cdVerba =" & Val(locVerbaDependente(3).campo1)
                    glbSQL = glbSQL & " and cdPessoa = " & Loccdpessoa
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF Then
                        glbSQL = "INSERT INTO DependenteVerba ("
                        glbSQL = glbSQL + "CdMatricula, "
                        glbSQL = glbSQL + "sqContrato, "
                        glbSQL = glbSQL + "cdPessoa, "
                        glbSQL = glbSQL + "CdDependente, "
                        glbSQL = glbSQL + "CdVerba, "
                        glbSQL = glbSQL + "NrIdadeLimite, "
                        glbSQL = glbSQL + "cdFaixaIdade, "
                        glbSQL = glbSQL + "cdFaixaCalculo, "
                        glbSQL = glbSQL + "inProporcionalInicio, "
                        glbSQL = glbSQL + "dtSuspensao) "
                        glbSQL = glbSQL + "VALUES ("
                        glbSQL = glbSQL & LocMatriculaAux   ' matrícula
                        glbSQL = glbSQL & ", " & Val(LocContrAux) ' seqcontrato

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Loccdpessoa) ' cdpessoa
                        glbSQL = glbSQL & ", " & Val(Mid(locLinha, 9, 2)) 'cddependente
                        glbSQL = glbSQL & ", " & Val(locVerbaDependente(3).campo1)  ' cdverba
                        glbSQL = glbSQL & ", " & Format6(Val(Mid(locLinha, 67, 2)), "00", 0, 0) ' identificador

                        glbSQL = glbSQL & ", " & 0 ' faixaidade
                        glbSQL = glbSQL & ", " & 0 ' faixacalculo
                        glbSQL = glbSQL & ", " & 0 ' proporcional

                        If Mid(locLinha, 245, 8) = "00000000" Or Trim(Mid(locLinha, 245, 8)) = "" Then
                            glbSQL = glbSQL + ", NULL"
                        Else
                            glbSQL = glbSQL & ", #" & Format6(DateValue(Format6(Mid(locLinha, 245, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        End If
                        glbSQL = glbSQL + ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma) Then
                            If Err.Number = 3146 Then
                                FilePrintLine6(2, "Verba Dependente Duplicada  Matr. = " & Mid(locLinha, 3, 6) & " Verba= " & Val(locVerbaDependente(3).campo1) & " Linha: " & LocX)
                            Else
                                supSMsgBox(Err.Number & " - " & ErrorToString(), vbCritical)
                                snpWork.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                    glbSnapShot.Close()
                End If

                'Verbas de dependentes teste 4
                If Mid(locLinha, 71, 1) = "S" And LocVerbaAux = 4 AndAlso locVerbaDependente(4).campo1 <> "" Then
                    locVerbaDependente(4).campo4 = "1"
                    glbSQL = "select * from DependenteVerba"
                    glbSQL = glbSQL & " where CdMatricula =" & LocMatricAntAux
                    glbSQL = glbSQL & " and sqContrato = " & Val(LocContrAntAux)
                    glbSQL = glbSQL & " and CdDependente = " & Val(Mid(locLinha, 9, 2))
                    glbSQL = glbSQL & " and cdVerba =" & Val(locVerbaDependente(4).campo1)
                    glbSQL = glbSQL & " and cdPessoa = " & Loccdpessoa
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF Then
                        glbSQL = "INSERT INTO DependenteVerba ("
                        glbSQL = glbSQL + "CdMatricula, "
                        glbSQL = glbSQL + "sqContrato, "
                        glbSQL = glbSQL + "cdPessoa, "
                        glbSQL = glbSQL + "CdDependente, "
                        glbSQL = glbSQL + "CdVerba, "
                        glbSQL = glbSQL + "NrIdadeLimite, "
                        glbSQL = glbSQL + "cdFaixaIdade, "
                        glbSQL = glbSQL + "cdFaixaCalculo, "
                        glbSQL = glbSQL + "inProporcionalInicio, "
                        glbSQL = glbSQL + "dtSuspensao) "
                        glbSQL = glbSQL + "VALUES ("
                        glbSQL = glbSQL & LocMatriculaAux   ' matrícula
                        glbSQL = glbSQL & ", " & Val(LocContrAux) ' seqcontrato

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Loccdpessoa) ' cdpessoa
                        glbSQL = glbSQL & ", " & Val(Mid(locLinha, 9, 2)) 'cddependente
                        glbSQL = glbSQL & ", " & Val(locVerbaDependente(4).campo1)  ' cdverba
                        glbSQL = glbSQL & ", " & Format6(Val(Mid(locLinha, 72, 2)), "00", 0, 0) ' identificador

                        glbSQL = glbSQL & ", " & 0 ' faixaidade
                        glbSQL = glbSQL & ", " & 0 ' faixacalculo
                        glbSQL = glbSQL & ", " & 0 ' proporcional

                        If Mid(locLinha, 253, 8) = "00000000" Or Trim(Mid(locLinha, 253, 8)) = "" Then
                            glbSQL = glbSQL + ", NULL"
                        Else
                            glbSQL = glbSQL & ", #" & Format6(DateValue(Format6(Mid(locLinha, 253, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        End If

                        glbSQL = glbSQL + ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma) Then
                            If Err.Number = 3146 Then
                                FilePrintLine6(2, "Verba Dependente Duplicada  Matr. = " & Mid(locLinha, 3, 6) & " Verba= " & Val(locVerbaDependente(4).campo1) & " Linha: " & LocX)
                            Else
                                supSMsgBox(Err.Number & " - " & ErrorToString(), vbCritical)
                                snpWork.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                    glbSnapShot.Close()
                End If

                'Verbas de dependentes teste 5
                If Mid(locLinha, 76, 1) = "S" And LocVerbaAux = 5 AndAlso locVerbaDependente(5).campo1 <> "" Then
                    locVerbaDependente(5).campo4 = "1"
                    glbSQL = "select * from DependenteVerba"
                    glbSQL = glbSQL & " where CdMatricula =" & LocMatricAntAux
                    glbSQL = glbSQL & " and sqContrato = " & Val(LocContrAntAux)
                    glbSQL = glbSQL & " and CdDependente = " & Val(Mid(locLinha, 9, 2))
                    glbSQL = glbSQL & " and cdVerba =" & Val(locVerbaDependente(5).campo1)
                    glbSQL = glbSQL & " and cdPessoa = " & Loccdpessoa
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF Then
                        glbSQL = "INSERT INTO DependenteVerba ("
                        glbSQL = glbSQL + "CdMatricula, "
                        glbSQL = glbSQL + "sqContrato, "
                        glbSQL = glbSQL + "cdPessoa, "
                        glbSQL = glbSQL + "CdDependente, "
                        glbSQL = glbSQL + "CdVerba, "
                        glbSQL = glbSQL + "NrIdadeLimite, "
                        glbSQL = glbSQL + "cdFaixaIdade, "
                        glbSQL = glbSQL + "cdFaixaCalculo, "
                        glbSQL = glbSQL + "inProporcionalInicio, "
                        glbSQL = glbSQL + "dtSuspensao) "
                        glbSQL = glbSQL + "VALUES ("
                        glbSQL = glbSQL & LocMatriculaAux   ' matrícula
                        glbSQL = glbSQL & ", " & Val(LocContrAux) ' seqcontrato

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Loccdpessoa) ' cdpessoa
                        glbSQL = glbSQL & ", " & Val(Mid(locLinha, 9, 2)) 'cddependente
                        glbSQL = glbSQL & ", " & Val(locVerbaDependente(5).campo1)  ' cdverba
                        glbSQL = glbSQL & ", " & Format6(Val(Mid(locLinha, 77, 2)), "00", 0, 0) ' identificador

                        glbSQL = glbSQL & ", " & 0 ' faixaidade
                        glbSQL = glbSQL & ", " & 0 ' faixacalculo
                        glbSQL = glbSQL & ", " & 0 ' proporcional

                        If Mid(locLinha, 261, 8) = "00000000" Or Trim(Mid(locLinha, 261, 8)) = "" Then
                            glbSQL = glbSQL + ", NULL"
                        Else
                            glbSQL = glbSQL & ", #" & Format6(DateValue(Format6(Mid(locLinha, 261, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        End If

                        glbSQL = glbSQL + ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma) Then
                            If Err.Number = 3146 Then
                                FilePrintLine6(2, "Verba Dependente Duplicada  Matr. = " & Mid(locLinha, 3, 6) & " Verba= " & Val(locVerbaDependente(5).campo1) & " Linha: " & LocX)
                            Else
                                supSMsgBox(Err.Number & " - " & ErrorToString(), vbCritical)
                                snpWork.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                    glbSnapShot.Close()
                End If

                'Verbas de dependentes teste 6
                If Mid(locLinha, 81, 1) = "S" And LocVerbaAux = 6 AndAlso locVerbaDependente(6).campo1 <> "" Then
                    locVerbaDependente(6).campo4 = "1"
                    glbSQL = "select * from DependenteVerba"
                    glbSQL = glbSQL & " where CdMatricula =" & LocMatricAntAux
                    glbSQL = glbSQL & " and sqContrato = " & Val(LocContrAntAux)
                    glbSQL = glbSQL & " and CdDependente = " & Val(Mid(locLinha, 9, 2))
                    glbSQL = glbSQL & " and cdVerba =" & Val(locVerbaDependente(6).campo1)
                    glbSQL = glbSQL & " and cdPessoa = " & Loccdpessoa
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF Then
                        glbSQL = "INSERT INTO DependenteVerba ("
                        glbSQL = glbSQL + "CdMatricula, "
                        glbSQL = glbSQL + "sqContrato, "
                        glbSQL = glbSQL + "cdPessoa, "
                        glbSQL = glbSQL + "CdDependente, "
                        glbSQL = glbSQL + "CdVerba, "
                        glbSQL = glbSQL + "NrIdadeLimite, "
                        glbSQL = glbSQL + "cdFaixaIdade, "
                        glbSQL = glbSQL + "cdFaixaCalculo, "
                        glbSQL = glbSQL + "inProporcionalInicio, "
                        glbSQL = glbSQL + "dtSuspensao) "
                        glbSQL = glbSQL + "VALUES ("
                        glbSQL = glbSQL & LocMatriculaAux   ' matrícula
                        glbSQL = glbSQL & ", " & Val(LocContrAux) ' seqcontrato

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Loccdpessoa) ' cdpessoa
                        glbSQL = glbSQL & ", " & Val(Mid(locLinha, 9, 2)) 'cddependente
                        glbSQL = glbSQL & ", " & Val(locVerbaDependente(6).campo1)  ' cdverba
                        glbSQL = glbSQL & ", " & Format6(Val(Mid(locLinha, 82, 2)), "00", 0, 0) ' identificador

                        glbSQL = glbSQL & ", " & 0 ' faixaidade
                        glbSQL = glbSQL & ", " & 0 ' faixacalculo
                        glbSQL = glbSQL & ", " & 0 ' proporcional

                        If Mid(locLinha, 269, 8) = "00000000" Or Trim(Mid(locLinha, 269, 8)) = "" Then
                            glbSQL = glbSQL + ", NULL"
                        Else
                            glbSQL = glbSQL & ", #" & Format6(DateValue(Format6(Mid(locLinha, 269, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                        End If

                        glbSQL = glbSQL + ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDynaset, glbPlataforma) Then
                            If Err.Number = 3146 Then
                                FilePrintLine6(2, "Verba Dependente Duplicada  Matr. = " & Mid(locLinha, 3, 6) & " Verba= " & Val(locVerbaDependente(6).campo1) & " Linha: " & LocX)
                            Else
                                supSMsgBox(Err.Number & " - " & ErrorToString(), vbCritical)
                                snpWork.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                    glbSnapShot.Close()
                End If
                ' The work snapshot is closed before the line's changes are committed.
                snpWork.Close()
                'commitTrans
                supCommitTrans()

' Every skipped line lands here, and the loop reads the next record.
Proximo:

            End While

            ' No group change follows the last line, so the last titular's pending quantities are
            ' flushed here with the same three conditions used inside the loop.
            If LocQtDep0(1) > 0 And locVerbaDependente(1).campo4 = "0" Then
                IncluiDependente0(1, LocQtDep0(1))
            End If
            If LocQtDep0(2) > 0 And locVerbaDependente(2).campo4 = "0" Then
                IncluiDependente0(2, LocQtDep0(2))
            End If
            If LocQtDep0(LocVerbaAux) > 0 And LocQtDep0(1) = 0 And locVerbaDependente(LocVerbaAux).campo4 = "0" Then
                IncluiDependente0(LocVerbaAux, LocQtDep0(LocVerbaAux))
            End If
        End If
        ' This close-down runs whether or not tabsf2.fpg had data; the validation snapshot is
        ' released before ConverteDependenteNovo runs.
        MostraMensagemTempoExecucao()
        snpTabelaValida.Close()
        'PRECISA DESSA ROTINA PARA TRATAR O CASO DE DEPENDENTE COM VERBAS INSTALADAS
        ConverteDependenteNovo()

        ' Channel 1 is closed only after ConverteDependenteNovo. Channel 2 is closed before
        ' FileLen, so every line written to the report is counted.
        FileClose6(1)
        FileClose6(2)
        InstanciaProgressoDestroi()

        ' A non-empty report means at least one line or code was rejected; the user is told its
        ' location and it is opened for viewing.
        If FileLen("ErrDepe.Rel") > 0 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrDepe.Rel.", vbCritical)
            supVisualizacaoRelatorio(True, "ErrDepe.Rel")
        End If

    End Sub

End Class
