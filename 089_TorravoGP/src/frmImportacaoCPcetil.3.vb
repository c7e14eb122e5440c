' Imports a folder of text export files for one exercise month and organogram into the accounting
' integration tables inside one transaction. With no lotações yet for that month it runs in full
' mode, deleting and rebuilding the economic categories and structure levels 12, 16 and 20;
' otherwise it only adds what is missing. Lookup files are read into arrays, each CPVB11 record is
' expanded level by level through GeraLotacaoNivelLayoutate2012, and the LocLotacao entries are
' then inserted with names from those arrays. Location numbers are then reassigned through a
' temporary RANK table, the work is committed, and checks warn about duplicates and unused
' categories.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class frmImportacaoCPcetil
    Inherits frmBase

    ''' <summary>
    ''' All inputs come from the form controls. Most queries read the period text as MM/YYYY: for
    ''' "03/2012", Mid(...,4,4) gives the year "2012" and Mid(...,1,2) gives the month "03".
    ''' </summary>
    Public Sub ImportacaoArquivosLayoutAte2012()

        Dim arquivo As String = ""
        Dim strtext As String = ""
        Dim arrLinha() As String

        Dim i As Short, j As Short
        Dim k As Short
        Dim strRegistro As String = ""
        Dim vetRegistro() As String
        ' These are the four numbers written to cdFonteRecurso, cdUnidadeGestora, cdAplicacao and
        ' cdDespesa. They stay 0 except for level-8 lotações, where they come from fields 4 to 7
        ' of nmLotacao split on "/".
        Dim ctext1 As Double, ctext2 As Double, ctext3 As Double, ctext4 As Double
        ' Keeps the highest value found in field 4 of the CPVB08 records. When that maximum is 2,
        ' level-2 codes are rebuilt from unidade gestora numbers, both in the name table and in
        ' the CPVB11 records.
        Dim lngIRRF As Short
        Dim vetTemp() As String
        ' Counts the CPVB11 records that pass both filters; the progress panel shows it.
        Dim locAno As Integer = 0
        ' Slash-separated list of the first four characters of each selected unidade gestora.
        ' CPVB11 records are filtered against it with InStr.
        Dim locStringUgestora As String = ""
        Dim locStringCategorias As String = ""
        ' Dot-terminated list of the configured category codes, e.g. "3190.33903900.". A code
        ' prefix is tested by searching for it followed by a dot.
        Dim locdsCategoria As String = ""
        ' Holds the last mask line (one containing "#") read from CPVB08. It is applied to the
        ' codes of the records that follow it.
        Dim locNomeNiveis As String = ""
        ' Short used as a flag. It is nonzero when the organogram has no lotações in the chosen
        ' month, which selects full mode (delete and rebuild) instead of incremental mode.
        Dim blnFazLotação As Short
        ' Reused as a numeric floor: 0 while the locations are ranked, and later the highest
        ' existing cdLocalContabil, used as the offset for new numbers.
        Dim l As Short
        Dim expressao As String
        ' Each array holds the lines of one lookup file with index 0 left empty, so every search
        ' runs from 1 to UBound.
        Dim vetCodigo() As String, vetFuncao() As String, vetSubFuncao() As String, vetProgSubProg() As String
        Dim vetProjAtividades() As String, vetFonteRecurso() As String, vetNomeNiveis() As String
        Dim vetUGestoraNivel() As Object

        ' Checks whether any lotação exists for this organogram in the selected month. The result
        ' decides full versus incremental mode for the whole import.
        glbSQL = "Select * from ICLotacaoOrganograma"
        glbSQL = glbSQL & " where cdOrganograma =" & mskcdOrganograma.Text
        glbSQL = glbSQL & " and nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
        glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub
        If glbSnapShot.EOF Then
            blnFazLotação = True
        End If
        glbSnapShot.Close()

        'Monta Unidades Gestoras
        For i = 0 To lstUnidadeGestora.ListCount
            ' List entries starting "0101" and "0203" give "/0101/0203". The leading slash and the
            ' separators are what the later InStr membership test searches.
            locStringUgestora = locStringUgestora & "/" & Mid(lstUnidadeGestora.List(i), 1, 4)
        Next i


        ' Required fields are checked in this order, and the first empty one gets the message and
        ' the focus. Nothing has been written to the database at this point.
        If Val(msknrAnoExercicio.Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(msknrAnoExercicio)
            Exit Sub
        ElseIf Val(mskcdOrganograma.Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskcdOrganograma)
            Exit Sub
        ElseIf Trim(txtdsCaminho.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(txtdsCaminho)
            Exit Sub
        ElseIf lstUnidadeGestora.ListCount = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(lstUnidadeGestora)
            Exit Sub
        End If

        'LEITURA DO ARQUIVO DE ORGANOGRAMA
        strtext = LeituraOrganograma(mskcdOrganograma.Text)

        ' A False result stops the import before any confirmation prompt or database change.
        If Not VerificaExistenciaArquivos() Then Exit Sub
        ' In incremental mode the user confirms adding lotações or UGs to an existing organogram;
        ' in full mode a plain import confirmation is asked. Answering No leaves without changes.
        If Not blnFazLotação Then
            If supFMsgBox("Organograma já existente, confirma a inclusão de novas Lotações ou novas UG's ?", vbQuestion + vbYesNo, 0) = vbNo Then Exit Sub
        ElseIf supFMsgBox("Confirma Importação dos Arquivos?", vbQuestion + vbYesNo, 0) = vbNo Then
            Exit Sub
        End If

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        'Lê estrutura do lançamento do banco de dados
        glbSQL = "Select * from ICCfgCategoriaEconomica"
        ' Collects every configured category code into locdsCategoria, each followed by a dot.
        ' CPVB01 and CPVB11 records are accepted later only if their first 4 or 8 code characters
        ' appear here in that form.
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub
        While Not glbSnapShot.EOF
            locdsCategoria = locdsCategoria & Trim(glbSnapShot("cdCategoriaEconomica").Value) & "."
            glbSnapShot.MoveNext()
        End While


        ' From here on, database errors jump to FimErrodoBanco, which calls supRollback. Errors
        ' raised earlier are not routed there.
        On Error GoTo FimErrodoBanco
        ' Locks the inputs and buttons and clears glfPodeFechar for the duration of the import.
        ' Fim_Ok and FimErrodoBanco set it back to True.
        pnlAviso.Visible = True
        glfPodeFechar = False
        msknrAnoExercicio.Enabled = False
        mskcdOrganograma.Enabled = False
        txtdsCaminho.Enabled = False
        lstUnidadeGestora.Enabled = False
        lblUnidadeGestora.Enabled = False
        sbbButtonBar.ButtonEnabled("Limpa") = False
        sbbButtonBar.ButtonEnabled("Executa") = False
        'VERIFICA AUTORIZAÇÃO PARA O USUARIO
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            Exit Sub
        End If

        'INICIALIZA TRANSAÇÃO
        supBeginTrans()

        'DELETA CATEGORIA ECONÔMICA
        If blnFazLotação Then
            ' Full mode only: removes every category of the period, so the file loop below can
            ' insert them without an existence check.
            glbSQL = "Delete * from ICCategoriaEconomica"
            glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
        End If

        'Categoria Extra-orçamentária não tem codigo definido, então será montada abaixo com o nome de Descontos Extra-orçamentários e o código tudo zerado
        'INCLUI AS CATEGORIAS ECONÔMICAS

        'LE CATEGORIAS NO ARQUIVO txt
        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB01.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' A CPVB01 record is accepted when its first 4 or first 8 characters are a configured
        ' category. glbParametro then starts True; in incremental mode it is cleared when the
        ' 12-character code already exists for the period, so an existing category is not inserted
        ' a second time.
        Do While Not EOF6(1)    ' Loop até EOF (fim de arquivo).
            strRegistro = FileLineInput6(1)
            If InStr(locdsCategoria, Mid(strRegistro, 1, 4) & ".") > 0 Or InStr(locdsCategoria, Mid(strRegistro, 1, 8) & ".") > 0 Then
                glbParametro = True ' PERMITE GRAVAÇÃO
                If Not blnFazLotação Then
                    glbSQL = "Select * from ICCategoriaEconomica"
                    glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
                    glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
                    glbSQL = glbSQL & "   and cdCategoriaEconomica = " & Chr(34) & supDuplicaAspas(Mid(strRegistro, 1, 12)) & Chr(34)
                    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF = False Then
                        glbParametro = False ' NÃO PERMITE
                    End If
                    glbSnapShot.Close()
                End If

                If glbParametro Then
                    ' Inserts with cdTipoIntegracao 1, the code from columns 1-12 and the
                    ' description from columns 15-54. Text values are wrapped in double quotes
                    ' after supDuplicaAspas.
                    glbSQL = "INSERT INTO ICCategoriaEconomica ("
                    glbSQL = glbSQL & "cdTipoIntegracao,"
                    glbSQL = glbSQL & "nrAnoExercicio,"
                    glbSQL = glbSQL & "nrMesExercicio,"
                    glbSQL = glbSQL & "cdCategoriaEconomica,"
                    glbSQL = glbSQL & "dsCategoriaEconomica ) Values ("
                    glbSQL = glbSQL & "1,"
                    glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & ","
                    glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 1, 2) & ","
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(strRegistro, 1, 12)) & Chr(34) & ","
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(strRegistro, 15, 40)) & Chr(34)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                        GoTo FimErrodoBanco
                    End If
                End If
            End If
        Loop
        ' Only full mode adds this fixed category after the file loop, because the deletion above
        ' removed it with the others. Incremental mode leaves the existing row as it is.
        If blnFazLotação Then
            glbSQL = "INSERT INTO ICCategoriaEconomica ("
            glbSQL = glbSQL & "cdTipoIntegracao,"
            glbSQL = glbSQL & "nrAnoExercicio, nrMesExercicio,"
            glbSQL = glbSQL & "cdCategoriaEconomica,"
            glbSQL = glbSQL & "dsCategoriaEconomica ) Values ("
            glbSQL = glbSQL & "1,"
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & "," & Mid(msknrAnoExercicio.FormattedText, 1, 2) & ","
            glbSQL = glbSQL & "'000000000000',"
            glbSQL = glbSQL & "'Descontos Extra-orçamentários'"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
        End If

        ' File number 1 is reused for every file below, so each file has to be closed before the
        ' next FileOpen6.
        FileClose6(1)

        'COMEÇA IMPORTAÇÃO A PARTIR DOS EXPORTADOS DO COMAFI OU MAPNIL
        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB01.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' ReDim to (0) followed by growing the array by one per line leaves element 0 empty. A
        ' 3-line file ends with UBound 3 and its data in elements 1-3.
        ReDim vetCodigo(0)
        Do While Not EOF6(1)    ' Loop até EOF (fim de arquivo).
            strRegistro = FileLineInput6(1)
            ReDim Preserve vetCodigo(UBound6(vetCodigo, 1) + 1)
            vetCodigo(UBound6(vetCodigo, 1)) = strRegistro
        Loop
        FileClose6(1)

        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB02.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ReDim vetFuncao(0)
        Do While Not EOF6(1)    ' Loop até EOF (fim de arquivo).
            strRegistro = FileLineInput6(1)
            ReDim Preserve vetFuncao(UBound6(vetFuncao, 1) + 1)
            vetFuncao(UBound6(vetFuncao, 1)) = strRegistro
        Loop
        FileClose6(1)

        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB03.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ReDim vetSubFuncao(0)
        Do While Not EOF6(1)    ' Loop até EOF (fim de arquivo).
            strRegistro = FileLineInput6(1)
            ReDim Preserve vetSubFuncao(UBound6(vetSubFuncao, 1) + 1)
            vetSubFuncao(UBound6(vetSubFuncao, 1)) = strRegistro
        Loop
        FileClose6(1)

        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB04.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ReDim vetProgSubProg(0)
        Do While Not EOF6(1)    ' Loop até EOF (fim de arquivo).
            strRegistro = FileLineInput6(1)
            ReDim Preserve vetProgSubProg(UBound6(vetProgSubProg, 1) + 1)
            vetProgSubProg(UBound6(vetProgSubProg, 1)) = strRegistro
        Loop
        FileClose6(1)

        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB05.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ReDim vetProjAtividades(0)
        Do While Not EOF6(1)    ' Loop até EOF (fim de arquivo).
            strRegistro = FileLineInput6(1)
            ReDim Preserve vetProjAtividades(UBound6(vetProjAtividades, 1) + 1)
            vetProjAtividades(UBound6(vetProjAtividades, 1)) = strRegistro
        Loop
        FileClose6(1)

        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB06.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ReDim vetFonteRecurso(0)
        Do While Not EOF6(1)    ' Loop até EOF (fim de arquivo).
            strRegistro = FileLineInput6(1)
            ReDim Preserve vetFonteRecurso(UBound6(vetFonteRecurso, 1) + 1)
            vetFonteRecurso(UBound6(vetFonteRecurso, 1)) = strRegistro
        Loop
        FileClose6(1)

        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB20.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ReDim vetUGestoraNivel(0)
        Do While Not EOF6(1)    ' Loop até EOF (fim de arquivo).
            strRegistro = FileLineInput6(1)
            ' vetUGestoraNivel is declared Object but receives the CPVB20 lines as strings.
            ' Lookups read the UG number at columns 9-10 and 7-10 and the name at columns 13-52.
            ReDim Preserve vetUGestoraNivel(UBound6(vetUGestoraNivel, 1) + 1)
            vetUGestoraNivel(UBound6(vetUGestoraNivel, 1)) = strRegistro
        Loop
        FileClose6(1)

        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB08.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ReDim vetNomeNiveis(0)
        Do While Not EOF6(1)    ' Loop até EOF (fim de arquivo).
            strRegistro = FileLineInput6(1)
            ' A line containing "#" replaces the current mask. Any other line is a name record
            ' whose code is edited with the mask in force, so a mask line must come before the
            ' records it formats.
            If InStr(strRegistro, "#") > 0 Then
                locNomeNiveis = strRegistro
            Else
                ' This split on the two-character separator "\&" only reads field 4, so each
                ' record needs at least five fields. lngIRRF keeps the largest value seen.
                vetRegistro = Split6(strRegistro, "\&", -1, CompareMethod.Binary)
                If vetRegistro(4) > lngIRRF Then
                    lngIRRF = vetRegistro(4)
                End If
                ReDim Preserve vetNomeNiveis(UBound6(vetNomeNiveis, 1) + 1)
                ReDim vetRegistro(0)
                ' The characters before the first backslash are formatted with the mask and then
                ' split on dots into at most three parts.
                vetRegistro = Split6(supEditaMascara(Mid(strRegistro, 1, InStr(strRegistro, "\") - 1 & "."), locNomeNiveis), ".", -1, CompareMethod.Binary)
                arquivo = ""
                ' The parts are zero-padded to 2, 3 and 4 digits and joined: parts 1, 2, 3 give
                ' "010020003". A third part of "00" is replaced by the second part padded to 4
                ' digits, so 1, 2, 00 gives "010020002".
                If UBound6(vetRegistro, 1) = 0 Then
                    arquivo = Format6(vetRegistro(0), "00", 0, 0)
                ElseIf UBound6(vetRegistro, 1) = 1 Then
                    arquivo = Format6(vetRegistro(0), "00", 0, 0)
                    arquivo = arquivo & Format6(vetRegistro(1), "000", 0, 0)
                ElseIf UBound6(vetRegistro, 1) = 2 Then
                    arquivo = Format6(vetRegistro(0), "00", 0, 0)
                    arquivo = arquivo & Format6(vetRegistro(1), "000", 0, 0)
                    If vetRegistro(2) <> "00" Then
                        arquivo = arquivo & Format6(vetRegistro(2), "0000", 0, 0)
                    Else
                        arquivo = arquivo & Format6(vetRegistro(1), "0000", 0, 0)
                    End If
                End If
                ' Stores the built code left-aligned in 12 columns, followed by the text from
                ' column 29. The name lookups read columns 1-12 as the code and column 13 onward
                ' as the name.
                vetNomeNiveis(UBound6(vetNomeNiveis, 1)) = arquivo & Space(12 - Len6(arquivo)) & Mid(strRegistro, 29)
            End If
        Loop
        FileClose6(1)
        'Verifica nomgínvel 02 e 03 para incluir zeros (0)
        If lngIRRF = 2 Then
            For j = 1 To UBound6(vetNomeNiveis, 1)
                vetRegistro = Split6(vetNomeNiveis(j), "\&", -1, CompareMethod.Binary)
                arquivo = ""
                If vetRegistro(2) = "02" Then
                    For i = 1 To UBound6(vetUGestoraNivel, 1)
                        arquivo = Mid(vetNomeNiveis(j), 1, 2) & Format6(100 + Val(Mid(vetUGestoraNivel(i), 9, 2)), "000", 0, 0) & "0" & Mid(vetNomeNiveis(j), 3, 3)
                        ReDim Preserve vetNomeNiveis(UBound6(vetNomeNiveis, 1) + 1)
                        vetNomeNiveis(UBound6(vetNomeNiveis, 1)) = arquivo & Space(4) & Mid(vetNomeNiveis(j), 13, 60)
                        ReDim Preserve vetNomeNiveis(UBound6(vetNomeNiveis, 1) + 1)
                        ' The second entry is a heading for the UG itself. It holds the two
                        ' leading digits and the 100-based UG number, padded with seven spaces to
                        ' fill the 12-column code field, then the UG name.
                        vetNomeNiveis(UBound6(vetNomeNiveis, 1)) = Mid(vetNomeNiveis(j), 1, 2) & Format6(100 + Val(Mid(vetUGestoraNivel(i), 9, 2)), "000", 0, 0) & Space(7) & Mid(vetUGestoraNivel(i), 13, 40)
                    Next i
                End If
            Next j
        End If

        ' Full mode clears the period's level-12 codes before they are reloaded from CPVB06, the
        ' same file that was read into vetFonteRecurso.
        If blnFazLotação Then
            ' DELETA ESTRUTURA LANCAMENTO NIVEL 12
            glbSQL = "Delete * from ICESTRUTURALANCAMENTOCODIGO"
            glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "   and cdNivelEstruturaLancamento = 12"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
        End If
        ' Lê Categorias para gerar Nivel 12
        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB06.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Do While Not EOF6(1)    ' Loop until end of file.
            strRegistro = FileLineInput6(1)
            ' Field 0 is the code and field 1 the description. The insert's result is not checked,
            ' so the loop moves on either way.
            vetRegistro = Split6(strRegistro, "\&", -1, CompareMethod.Binary)
            '   ESTRUTURA LANCAMENTO NIVEL 12 - POR ANO - MES 
            glbSQL = "INSERT INTO ICESTRUTURALANCAMENTOCODIGO ("
            glbSQL = glbSQL & " cdTipoIntegracao,"
            glbSQL = glbSQL & " cdNivelEstruturaLancamento,"
            glbSQL = glbSQL & " cdCodigoNivel,"
            glbSQL = glbSQL & " dsCodigoNivel,"
            glbSQL = glbSQL & " nrAnoExercicio,"
            glbSQL = glbSQL & " nrMesExercicio"
            glbSQL = glbSQL & " ) Values ("
            glbSQL = glbSQL & " 1,"
            glbSQL = glbSQL & "12,"
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(vetRegistro(0)) & Chr(34) & ","
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(vetRegistro(1)) & Chr(34) & ","
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & ","
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & " )"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
            End If
        Loop
        FileClose6(1)

        ' CPVB20 is opened before the level-16 delete and read after it. Field 1 is the code, and
        ' field 2 is the description cut to 50 characters.
        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB20.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        'INCLUI VALORES NA ESTRUTURA LANCAMENTO NIVEL 16 - UNIDADE GESTORA
        '   ESTRUTURA LANCAMENTO NIVEL 16 - POR ANO - MES UGESTORA
        If blnFazLotação Then
            glbSQL = "Delete * from ICESTRUTURALANCAMENTOCODIGO"
            glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "   and cdNivelEstruturaLancamento = 16"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
        End If

        Do While Not EOF6(1)    ' Loop até EOF (fim de arquivo).
            strRegistro = FileLineInput6(1)
            vetRegistro = Split6(strRegistro, "\&", -1, CompareMethod.Binary)
            glbSQL = "INSERT INTO ICESTRUTURALANCAMENTOCODIGO ("
            glbSQL = glbSQL & " cdTipoIntegracao,"
            glbSQL = glbSQL & " cdNivelEstruturaLancamento,"
            glbSQL = glbSQL & " cdCodigoNivel,"
            glbSQL = glbSQL & " dsCodigoNivel,"
            glbSQL = glbSQL & " nrAnoExercicio,"
            glbSQL = glbSQL & " nrMesExercicio"
            glbSQL = glbSQL & " )         Values ("
            glbSQL = glbSQL & " 1,"
            glbSQL = glbSQL & "16,"
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(vetRegistro(1)) & Chr(34) & ","
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(vetRegistro(2), 1, 50)) & Chr(34) & ","
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & ","
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & " )"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
            End If
        Loop
        FileClose6(1)
        'INCLUI VALORES NA ESTRUTURA LANCAMENTO NIVEL 20 - FONTE RECURSO
        '   ESTRUTURA LANCAMENTO NIVEL 20 - POR ANO - MES FONTE RECURSO
        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB21.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' CPVB21 supplies level 20, with field 0 as the code and field 1 as the description cut to
        ' 50 characters. As with levels 12 and 16, only full mode deletes first, so incremental
        ' runs insert without removing the existing rows.
        If blnFazLotação Then
            glbSQL = "Delete * from ICESTRUTURALANCAMENTOCODIGO"
            glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "   and cdNivelEstruturaLancamento = 20"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
        End If

        Do While Not EOF6(1)    ' Loop until end of file.
            strRegistro = FileLineInput6(1)
            vetRegistro = Split6(strRegistro, "\&", -1, CompareMethod.Binary)
            glbSQL = "INSERT INTO ICESTRUTURALANCAMENTOCODIGO ("
            glbSQL = glbSQL & " cdTipoIntegracao,"
            glbSQL = glbSQL & " cdNivelEstruturaLancamento,"
            glbSQL = glbSQL & " cdCodigoNivel,"
            glbSQL = glbSQL & " dsCodigoNivel,"
            glbSQL = glbSQL & " nrAnoExercicio,"
            glbSQL = glbSQL & " nrMesExercicio"
            glbSQL = glbSQL & " )         Values ("
            glbSQL = glbSQL & " 1,"
            glbSQL = glbSQL & "20,"
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(vetRegistro(0)) & Chr(34) & ","
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(vetRegistro(1), 1, 50)) & Chr(34) & ","
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & ","
            glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & " )"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
            End If
        Loop
        FileClose6(1)

        ' Sets DsConteudo to 'SIM' for the level-12 and level-20 registers of integration type 1
        ' whose dsSituacao is 'NO'. Neither update is limited to the selected period.
        glbSQL = "Update ICEstruturaLancamentoRegistro"
        glbSQL = glbSQL & " set DsConteudo = 'SIM'"
        glbSQL = glbSQL & " Where cdTipoIntegracao = 1"
        glbSQL = glbSQL & " And cdNivelEstruturaLancamento = 12"
        glbSQL = glbSQL & " And dsSituacao = '" & "NO" & "'"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
        End If
        glbSQL = "Update ICEstruturaLancamentoRegistro"
        glbSQL = glbSQL & " set DsConteudo = 'SIM'"
        glbSQL = glbSQL & " Where cdTipoIntegracao = 1"
        glbSQL = glbSQL & " And cdNivelEstruturaLancamento = 20"
        glbSQL = glbSQL & " And dsSituacao = '" & "NO" & "'"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
        End If

        'LE ARQUIVO CONTENDO A ESTRUTURA DO ORGANOGRAMA E INCLUI NA TABELA DE ORMANOGRAMA
        FileOpen6(1, txtdsCaminho.Text & "\" & "CPVB11.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' LocLotacao is emptied here and read by the transfer loop after this file. Between those
        ' two points this method only calls GeraLotacaoNivelLayoutate2012, once per level, with
        ' the growing code, the level number and the record.
        ReDim LocLotacao(0)
        Do While Not EOF6(1)    ' Loop until end of file.
            strRegistro = FileLineInput6(1)

            ' The record is accepted when columns 57-60 or 57-64 form a configured category. Field
            ' 4 of the "\&"-split columns 71-120 must then occur in the UG list; InStr is a
            ' substring test, so that field may match anywhere in the slash list.
            If InStr(locdsCategoria, Mid$(strRegistro, 57, 4) & ".") > 0 Or InStr(locdsCategoria, Mid$(strRegistro, 57, 8) & ".") > 0 Then
                ' The panel shows the count before this record is added to it.
                pnlAviso.Caption = "Importando CPVB11.SEQ Registros Importados " & locAno
                pnlAviso.Refresh()
                DoEvents6()
                arrLinha = Split6(Mid$(strRegistro, 71, 50), "\&", -1, CompareMethod.Binary)
                If InStr(locStringUgestora, arrLinha(4)) = 0 Then Continue Do
                locAno = locAno + 1
                ' arquivo grows into the lotação code, one segment per level. Level 1 is the UG
                ' code plus columns 14-15.
                arquivo = arrLinha(4) & Mid(strRegistro, 14, 2)
                GeraLotacaoNivelLayoutate2012(arquivo, 1, strRegistro)
                ' When columns 23-26 are "0000", they are overwritten in place with "0" and
                ' columns 18-20. In lngIRRF-2 mode, columns 18-20 then become 100 plus the UG
                ' code: UG 5 with columns 18-20 "002" gives "0002" and "105". Level 1 was built
                ' before this rewrite; levels 2 onward see the rewritten record.
                If Mid(strRegistro, 23, 4) = "0000" Then
                    Mid(strRegistro, 23, 4) = "0" & Mid$(strRegistro, 18, 3)
                    If lngIRRF = 2 Then
                        Mid$(strRegistro, 18, 3) = Format6(100 + arrLinha(4), "000", 0, 0)
                    End If
                End If
                arquivo = arquivo & Mid(strRegistro, 18, 3)
                GeraLotacaoNivelLayoutate2012(arquivo, 2, strRegistro)
                arquivo = arquivo & Mid(strRegistro, 23, 4)
                GeraLotacaoNivelLayoutate2012(arquivo, 3, strRegistro)
                ' Levels 4 to 8 are added only when columns 23-26 are not "0000" after the
                ' rewrite, which now happens only when columns 18-20 were "000". Level 7 joins
                ' column 44, columns 47-49 and 52-54, and field 0 of the split as 5 digits. Level
                ' 8 appends the 12-character category code from column 57.
                If Mid(strRegistro, 23, 4) <> "0000" Then
                    arquivo = arquivo & Mid(strRegistro, 29, 2)
                    GeraLotacaoNivelLayoutate2012(arquivo, 4, strRegistro)
                    arquivo = arquivo & Mid(strRegistro, 33, 3)
                    GeraLotacaoNivelLayoutate2012(arquivo, 5, strRegistro)
                    arquivo = arquivo & Mid(strRegistro, 38, 4)
                    GeraLotacaoNivelLayoutate2012(arquivo, 6, strRegistro)
                    arquivo = arquivo & Mid$(strRegistro, 44, 1) & Mid$(strRegistro, 47, 3) & Mid$(strRegistro, 52, 3) & Format6(arrLinha(0), "00000", 0, 0)
                    GeraLotacaoNivelLayoutate2012(arquivo, 7, strRegistro)
                    arquivo = arquivo & Mid$(strRegistro, 57, 12)
                    GeraLotacaoNivelLayoutate2012(arquivo, 8, strRegistro)
                End If
            End If
        Loop
        FileClose6(1)

        ' TRANSFERE PARA TABELA
        For i = 1 To UBound6(LocLotacao, 1)
            pnlAviso.Caption = "Importando CPVB11.SEQ Registros Importados " & locAno
            pnlAviso.Refresh()
            DoEvents6()

            glbSQL = "Select * from ICLotacaoOrganograma"
            glbSQL = glbSQL & " where cdOrganograma =" & mskcdOrganograma.Text
            glbSQL = glbSQL & "   and cdLotacao ='" & Strings.Replace(LocLotacao(i).cdLotacao, "'", "''") & "'"
            glbSQL = glbSQL & "   and nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
            If glbSnapShot.EOF Then
                glbSQL = "INSERT INTO ICLotacaoOrganograma ("
                glbSQL = glbSQL & " nrAnoExercicio,"
                glbSQL = glbSQL & " nrMesExercicio,"
                glbSQL = glbSQL & " cdLocalContabil,"
                glbSQL = glbSQL & " cdOrganograma,"
                glbSQL = glbSQL & " cdLotacao,"
                glbSQL = glbSQL & " nmLotacao,"
                glbSQL = glbSQL & " NrNivel,"
                glbSQL = glbSQL & " cdFonteRecurso,"
                glbSQL = glbSQL & " cdUnidadeGestora,"
                glbSQL = glbSQL & " cdAplicacao,"
                glbSQL = glbSQL & " cdDespesa"
                glbSQL = glbSQL & " ) Values ("
                glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & ","
                glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 1, 2) & ","
                glbSQL = glbSQL & "0,"
                glbSQL = glbSQL & mskcdOrganograma.Text & ","
                glbSQL = glbSQL & "'" & Strings.Replace(LocLotacao(i).cdLotacao, "'", "''") & "',"
                ' strtext and the four numbers are reset for each row. strtext becomes the name,
                ' and a fallback text built from the level number is used when no lookup matches.
                strtext = ""
                ctext1 = 0
                ctext2 = 0
                ctext3 = 0
                ctext4 = 0
                ' Level 1 first takes the UG name from CPVB20 whose columns 7-10 equal the first
                ' four code characters, unless those are "0000". Failing that, it takes a name
                ' entry whose 12-column code equals the last two characters, and otherwise the
                ' fallback.
                Select Case LocLotacao(i).nrNivel
                    Case 1
                        'BUSCA O ÓRGÃO NO ARQUIVO CPVB20
                        If Trim(Strings.Left(LocLotacao(i).cdLotacao, 4)) <> "0000" Then
                            For j = 1 To UBound6(vetUGestoraNivel, 1)
                                If Trim(Strings.Left(LocLotacao(i).cdLotacao, 4)) = Trim(Mid(vetUGestoraNivel(j), 7, 4)) Then
                                    strtext = Mid(vetUGestoraNivel(j), 13, 40)
                                    Exit For
                                End If
                            Next
                        End If
                        If strtext = "" Then
                            For j = 1 To UBound6(vetNomeNiveis, 1)
                                If Trim(Strings.Right(LocLotacao(i).cdLotacao, 2)) = Trim(Mid(vetNomeNiveis(j), 1, 12)) Then
                                    strtext = Mid(vetNomeNiveis(j), 13, 60)
                                    Exit For
                                End If
                            Next
                        End If
                        If strtext = "" Then
                            strtext = LocLotacao(i).nrNivel & "º Órgão"
                        End If
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(strtext, 1, 50)) & Chr(34) & ","
                    Case 2
                        'BUSCA UNIDADE/DEPTO NO ARQUIVO CPVB08
                        For j = 1 To UBound6(vetNomeNiveis, 1)
                            If Mid(LocLotacao(i).cdLotacao, 5, 5) = Trim(Mid(vetNomeNiveis(j), 1, 5)) Then
                                strtext = Mid(vetNomeNiveis(j), 13, 60)
                                Exit For
                            End If
                        Next
                        If strtext = "" Then
                            strtext = LocLotacao(i).nrNivel & "º Unidade/Depto"
                        End If
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(strtext, 1, 50)) & Chr(34) & ","
                    Case 3
                        'BUSCA UNIDADE/DEPTO+BÁSICA NO ARQUIVO CPVB08
                        For j = 1 To UBound6(vetNomeNiveis, 1)
                            If Mid(LocLotacao(i).cdLotacao, 5, 9) = Trim(Mid(vetNomeNiveis(j), 1, 12)) Then
                                strtext = Mid(vetNomeNiveis(j), 13, 60)
                                Exit For
                            End If
                        Next
                        If strtext = "" Then
                            strtext = LocLotacao(i).nrNivel & "º Unidade/Depto"
                        End If
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(strtext, 1, 50)) & Chr(34) & ","
                    ' Levels 4 to 6 match the last 2, 3 or 4 code characters against the leading
                    ' columns of the CPVB02, CPVB03 and CPVB04 lines, and read the name that
                    ' follows the code.
                    Case 4
                        'BUSCA FUNÇÃO NO ARQUIVO CPVB02
                        For j = 1 To UBound6(vetFuncao, 1)
                            If Strings.Right(LocLotacao(i).cdLotacao, 2) = Trim(Mid(vetFuncao(j), 1, 2)) Then
                                strtext = Mid(vetFuncao(j), 5, 40)
                                Exit For
                            End If
                        Next
                        If strtext = "" Then
                            strtext = LocLotacao(i).nrNivel & "º Sem Função"
                        End If
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(strtext, 1, 50)) & Chr(34) & ","
                    Case 5
                        'BUSCA SUBFUNÇÃO NO ARQUIVO CPVB03
                        For j = 1 To UBound6(vetSubFuncao, 1)
                            If Strings.Right(LocLotacao(i).cdLotacao, 3) = Trim(Mid(vetSubFuncao(j), 1, 3)) Then
                                strtext = Mid(vetSubFuncao(j), 6, 40)
                                Exit For
                            End If
                        Next
                        If strtext = "" Then
                            strtext = LocLotacao(i).nrNivel & "º Sem SubFunção"
                        End If
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(strtext, 1, 50)) & Chr(34) & ","
                    Case 6
                        'BUSCA PROGRAMA/SUBPROGRAMA NO ARQUIVO CPVB04
                        For j = 1 To UBound6(vetProgSubProg, 1)
                            If Strings.Right(LocLotacao(i).cdLotacao, 4) = Trim(Mid(vetProgSubProg(j), 1, 4)) Then
                                strtext = Mid(vetProgSubProg(j), 7, 40)
                                Exit For
                            End If
                        Next
                        If strtext = "" Then
                            strtext = LocLotacao(i).nrNivel & "º Sem SubFunção"
                        End If
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(strtext, 1, 50)) & Chr(34) & ","
                    ' Level 7 finds the activity by comparing code characters 23-29 with column 7
                    ' and columns 10-12 and 15-17 of CPVB05. It then adds " / " and the source
                    ' found by the last five characters in CPVB06. This is the only name cut to
                    ' 100 characters instead of 50.
                    Case 7
                        'BUSCA ATIVIDADE NO ARQUIVO CPVB05 E FONTE RECURSO NO ARQUIVO CPVB06
                        strtext = ""
                        For j = 1 To UBound6(vetProjAtividades, 1)
                            If Mid(LocLotacao(i).cdLotacao, 23, 7) = Trim(Mid(vetProjAtividades(j), 7, 1)) & Trim(Mid(vetProjAtividades(j), 10, 3)) & Trim(Mid(vetProjAtividades(j), 15, 3)) Then
                                strtext = Mid(vetProjAtividades(j), 20, 40)
                                Exit For
                            End If
                        Next
                        If strtext = "" Then
                            strtext = LocLotacao(i).nrNivel & "º Sem Ativ.+SubAtiv."
                        End If
                        For j = 1 To UBound6(vetFonteRecurso, 1)
                            If Strings.Right(LocLotacao(i).cdLotacao, 5) = Trim(Mid(vetFonteRecurso(j), 1, 5)) Then
                                strtext = Trim(strtext) & " / " & Mid(vetFonteRecurso(j), 8, 40)
                                Exit For
                            End If
                        Next
                        If strtext = "" Then
                            strtext = strtext & LocLotacao(i).nrNivel & "º Sem Fonte Rec."
                        End If
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(strtext, 1, 100)) & Chr(34) & ","
                    Case 8
                        ' Level 8 takes the category description from CPVB01 by the last 12 code
                        ' characters. It then reads the four numbers from fields 4-7 of nmLotacao
                        ' split on "/", which therefore needs at least eight fields.
                        For j = 1 To UBound6(vetCodigo, 1)
                            If Strings.Right(LocLotacao(i).cdLotacao, 12) = Trim(Mid(vetCodigo(j), 1, 12)) Then
                                strtext = Mid(vetCodigo(j), 15, 40)
                                Exit For
                            End If
                        Next
                        If strtext = "" Then
                            strtext = LocLotacao(i).nrNivel & "º Sem Categoria Econômica"
                        End If
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(strtext, 1, 50)) & Chr(34) & ","
                        strtext = LocLotacao(i).nmLotacao
                        vetRegistro = Split6(strtext, "/", -1, CompareMethod.Binary)
                        ctext1 = vetRegistro(4)
                        ctext2 = vetRegistro(5)
                        ctext3 = vetRegistro(6)
                        ctext4 = vetRegistro(7)
                End Select
                ' Levels 1-7 always reach this point with a non-empty name because of the
                ' fallbacks, and level 8 holds nmLotacao here. Any other level leaves strtext
                ' empty, so no insert runs for it.
                If strtext <> "" Then
                    glbSQL = glbSQL & LocLotacao(i).nrNivel & ","
                    glbSQL = glbSQL & ctext1 & ","
                    glbSQL = glbSQL & ctext2 & ","
                    glbSQL = glbSQL & ctext3 & ","
                    glbSQL = glbSQL & ctext4
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                        GoTo FimErrodoBanco
                    End If
                End If
                If ctext3 > 0 Then
                End If
                If ctext1 > 0 Then
                End If
            End If
        Next i

        ' In full mode, this organogram is recorded as the period's accounting organogram, with
        ' integration level 3 and the two mask strings written here.
        If blnFazLotação Then
            glbSQL = "Update ICTipo set cdOrganogramaContabil =" & mskcdOrganograma.Text
            glbSQL = glbSQL & ", nrNivelIntegracao = 3"
            glbSQL = glbSQL & ", dsMascaraOrganograma ='" & "######.###.####.##.###.####.############.############" & "'"
            glbSQL = glbSQL & ", dsMascaraCatEconomica ='" & "#.#.##.##.##.##.##" & "'"
            glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
        End If

        'Atualizar campo de Unidades Gestoras nos órgãos já montados e cadastrar os novos caso não exista
        glbSQL = "Select * from ICLotacaoOrganograma"
        glbSQL = glbSQL & " where cdOrganograma = " & mskcdOrganograma.Text & " AND nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & "   and nrNivel = 7"
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpWork) Then GoTo FimErrodoBanco
        While Not snpWork.EOF
            glbSQL = "Select * from ICLotacaoOrganograma"
            glbSQL = glbSQL & " where cdOrganograma =" & mskcdOrganograma.Text & " AND nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            ' The child code is the level-7 code with twelve zeros appended, with quotes doubled
            ' for the SQL literal.
            glbSQL = glbSQL & "   and cdLotacao ='" & Strings.Replace(snpWork("cdLotacao").Value, "'", "''") & "000000000000'"
            glbSQL = glbSQL & "   and nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
            If glbSnapShot.EOF Then
                glbSQL = "INSERT INTO ICLotacaoOrganograma ("
                glbSQL = glbSQL & " nrAnoExercicio,"
                glbSQL = glbSQL & " nrMesExercicio,"
                glbSQL = glbSQL & " cdLocalContabil,"
                glbSQL = glbSQL & " cdOrganograma,"
                glbSQL = glbSQL & " cdLotacao,"
                glbSQL = glbSQL & " nmLotacao,"
                glbSQL = glbSQL & " NrNivel,"
                glbSQL = glbSQL & " cdFonteRecurso,"
                glbSQL = glbSQL & " cdUnidadeGestora,"
                glbSQL = glbSQL & " cdAplicacao,"
                glbSQL = glbSQL & " cdDespesa   ) Values ("
                glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 4, 4) & ","
                glbSQL = glbSQL & Mid(msknrAnoExercicio.FormattedText, 1, 2) & ","
                glbSQL = glbSQL & " 0,"
                glbSQL = glbSQL & mskcdOrganograma.Text & " ,"
                glbSQL = glbSQL & "'" & Strings.Replace(snpWork("cdLotacao").Value, "'", "''") & "000000000000'" & ","
                glbSQL = glbSQL & "'Descontos Extra-orçamentários',"
                glbSQL = glbSQL & " 8,"
                glbSQL = glbSQL & " 0,"
                glbSQL = glbSQL & " 0,"
                glbSQL = glbSQL & " 0,"
                glbSQL = glbSQL & " 0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                    GoTo FimErrodoBanco
                End If
            End If
            glbSnapShot.Close()
            snpWork.MoveNext()
        End While
        snpWork.Close()

        'COPIA LOCAIS PARA A NOVA FONTE PAGADORA
        If blnFazLotação Then
            pnlAviso.Caption = "Copiando locais do Organograma..."
            pnlAviso.Refresh()
            DoEvents6()

            If Val(mskcdOrganogramaCarga.Text) > 0 Then
                glbSQL = "Select * from ICLotacaoOrganograma"
                glbSQL = glbSQL & " where cdOrganograma =" & mskcdOrganogramaCarga.Text
                glbSQL = glbSQL & "   and nrNivel = 7 and not cdLocalContabil IS NULL"
                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
                    GoTo FimErrodoBanco
                End If
                While Not glbSnapShot.EOF
                    glbSQL = "Update ICLotacaoOrganograma set cdLocalContabil =" & glbSnapShot("cdLocalContabil").Value
                    glbSQL = glbSQL & " where cdOrganograma =" & mskcdOrganograma.Text
                    glbSQL = glbSQL & "   and cdLotacao like '" & Strings.Replace(glbSnapShot("cdLotacao").Value, "'", "''") & "*'"
                    If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then GoTo FimErrodoBanco
                    glbSnapShot.MoveNext()
                End While
                glbSnapShot.Close()
            End If
        End If

        ' REFAZ SEQUENCIA DOS LOCAIS
        If Val(mskcdOrganogramaCarga.Text) <= 1 Then
            pnlAviso.Caption = "Refazendo Sequência dos Locais Contábeis..."
            pnlAviso.Refresh()
            DoEvents6()
            ' REORDENANDO OS LOCAIS
            l = 0

            glbSQL = "SELECT RANK() OVER (order by T.cdLocalContabil) RANK, T.cdLocalContabil INTO RANK"
            glbSQL = glbSQL & "  FROM ICLocalContabil T"
            glbSQL = glbSQL & " Where T.cdLocalContabil <> 0 and T.cdLocalContabil > " & l
            glbSQL = glbSQL & "   AND T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & " GROUP BY T.cdLocalContabil"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                ' A failure to create RANK jumps to FimDo_Erro, which commits what has run so far.
                ' The rest of this block and the new-location numbering below are skipped.
                GoTo FimDo_Erro
            End If
            glbSQL = "INSERT INTO RANK (RANK, cdLocalContabil) "
            glbSQL = glbSQL & " SELECT RANK() OVER (order by T.cdLocalContabil) + (SELECT MAX(RANK) FROM RANK) RANK, T.cdLocalContabil"
            glbSQL = glbSQL & "   FROM ICLotacao T"
            glbSQL = glbSQL & "  Where T.cdLocalContabil <> 0 and T.cdLocalContabil > " & l & " AND NOT EXISTS (SELECT * FROM RANK WHERE cdLocalContabil = T.cdLocalContabil)"
            glbSQL = glbSQL & "    AND T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "  GROUP BY T.cdLocalContabil"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
            glbSQL = "INSERT INTO RANK (RANK, cdLocalContabil) "
            glbSQL = glbSQL & " SELECT RANK() OVER (order by T.cdLocalContabil) + (SELECT MAX(RANK) FROM RANK) RANK, T.cdLocalContabil"
            glbSQL = glbSQL & "   FROM ICLotacaoOrganograma T"
            glbSQL = glbSQL & "  Where T.cdLocalContabil <> 0 and T.cdLocalContabil > " & l & " AND NOT EXISTS (SELECT * FROM RANK WHERE cdLocalContabil = T.cdLocalContabil)"
            glbSQL = glbSQL & "    AND T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "  GROUP BY T.cdLocalContabil"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
            ' Each UPDATE joins on the old number within a single statement, so a row moved from 5
            ' to 1 is not matched again as 1. The three tables use the same map, so their numbers
            ' stay aligned.
            glbSQL = " UPDATE T SET T.cdLocalContabil = R.RANK"
            glbSQL = glbSQL & "   FROM ICLotacaoOrganograma T"
            glbSQL = glbSQL & "  INNER JOIN RANK R ON T.cdLocalContabil = R.cdLocalContabil AND NOT R.RANK IS NULL"
            glbSQL = glbSQL & "  WHERE T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                ' On failure, the statement and the error are written to locFile and
                ' glbRelatorioCancelado is set. The method then leaves directly rather than
                ' through FimErrodoBanco.
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            glbSQL = " UPDATE T SET T.cdLocalContabil = R.RANK"
            glbSQL = glbSQL & "   FROM ICLocalContabil T"
            glbSQL = glbSQL & "  INNER JOIN RANK R ON T.cdLocalContabil = R.cdLocalContabil AND NOT R.RANK IS NULL"
            glbSQL = glbSQL & "  WHERE T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If

            glbSQL = " UPDATE T SET T.cdLocalContabil = R.RANK"
            glbSQL = glbSQL & "   FROM ICLotacao T"
            glbSQL = glbSQL & "  INNER JOIN RANK R ON T.cdLocalContabil = R.cdLocalContabil AND NOT R.RANK IS NULL"
            glbSQL = glbSQL & "  WHERE T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
            ' RANK is dropped so the SELECT INTO further down can create it again.
            glbSQL = "DROP TABLE RANK"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
        End If

        ' CADASTRA NOVO LOCAL NAS LOTAÇÕES NÃO CADASTRADA NO ORGANOGRAMA
        l = 0
        glbSQL = "Select MAX(cdLocalContabil) cdLocalContabil FROM"
        glbSQL = glbSQL & "(Select MAX(cdLocalContabil) cdLocalContabil from ICLotacaoOrganograma " & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4) & " and cdOrganograma = " & mskcdOrganograma.Text
        glbSQL = glbSQL & " Union All"
        glbSQL = glbSQL & " Select MAX(cdLocalContabil) cdLocalContabil from ICLocalContabil " & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & " Union All"
        glbSQL = glbSQL & " Select MAX(cdLocalContabil) cdLocalContabil from ICLotacao where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4) & " ) as Contas"
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
            GoTo FimErrodoBanco
        End If
        If glbSnapShot.EOF = False Then
            l = glbSnapShot("cdLocalContabil").Value
        End If
        glbSnapShot.Close()
        glbSQL = "Select cdLocalContabil from ICLotacaoOrganograma "
        glbSQL = glbSQL & " where cdOrganograma =" & mskcdOrganograma.Text
        glbSQL = glbSQL & "   and nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
        glbSQL = glbSQL & "   and nrNivel = 7"
        glbSQL = glbSQL & "   and cdLocalContabil = 0"

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
            GoTo FimErrodoBanco
        End If
        ' This step runs only when some level-7 lotação still has number 0. Those codes are ranked
        ' in code order, and every zero-numbered row whose code starts with one of them gets l
        ' plus that rank, so a level-7 row and its level-8 children share one number. With l = 40,
        ' two such codes get 41 and 42.
        If glbSnapShot.EOF = False Then
            glbSQL = "SELECT cdLotacao, RANK() OVER (order by cdLotacao) RANK INTO RANK from ICLotacaoOrganograma"
            glbSQL = glbSQL & "  Where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "    AND nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "    AND cdOrganograma = " & mskcdOrganograma.Text
            glbSQL = glbSQL & "    AND nrNivel = 7"
            glbSQL = glbSQL & "    AND cdLocalContabil = 0"
            glbSQL = glbSQL & "  ORDER BY cdLotacao"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            glbSQL = " UPDATE T SET T.cdLocalContabil = R.RANK + " & l
            glbSQL = glbSQL & "  FROM ICLotacaoOrganograma T"
            glbSQL = glbSQL & "       INNER JOIN RANK R ON T.cdLotacao Like R.cdLotacao+'%'"
            glbSQL = glbSQL & " WHERE T.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
            glbSQL = glbSQL & "   AND T.nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
            glbSQL = glbSQL & "   AND T.cdOrganograma = " & mskcdOrganograma.Text
            glbSQL = glbSQL & "   AND T.cdLocalContabil = 0"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            glbSQL = "DROP TABLE RANK"
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                GoTo FimErrodoBanco
            End If
        End If
        glbSnapShot.Close()

        'GRAVA LOG DE ATUALIZAÇÃO
        If Not supLogAtualizacao(sbbButtonBar.Menu, "ALT Exercício" & msknrAnoExercicio.Text & " Organograma" & mskcdOrganograma.Text) Then
            supSMsgBox("Fim da importação dos arquivos.", vbInformation)
        End If

' Reached by falling through and by the jump taken when RANK cannot be created. The checks after
' the commit run in both cases.
FimDo_Erro:
        supCommitTrans()

        ' expressao is a run of zeros as long as GlbMascara. It is compared with the last
        ' Len6(glbMascaraCE) characters of level-8 codes, so rows ending in zeros, such as the
        ' extra-budget children, are left out when the two lengths agree.
        expressao = ""
        For k = 1 To Len6(GlbMascara)
            expressao = expressao & "0"
        Next k

        ' Warns, without stopping, when two or more level-8 lotações of the year share a
        ' cdDespesa.
        glbSQL = "SELECT cdDespesa, COUNT(*) FROM ICLotacaoOrganograma"
        glbSQL = glbSQL & " WHERE nrnivel = 8 AND cdOrganograma = " & mskcdOrganograma.Text
        glbSQL = glbSQL & "   AND right(cdLotacao," & Len6(glbMascaraCE) & ") <> '" & expressao & "'"
        glbSQL = glbSQL & "   AND nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & " GROUP BY cdDespesa having COUNT(*) > 1"
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then GoTo FimErrodoBanco
        If Not glbSnapShot.EOF Then
            supSMsgBox("Foram encontradas Lotações com Códigos de Despesa repetidos.", vbExclamation)
        End If
        glbSnapShot.Close()

        'Verifica Categorias Econômicas que não sejam utilizadas nas Lotações das despesas
        locStringCategorias = ""
        ' The LEFT JOIN with the IS NULL filter keeps the configured categories that start no
        ' lotação code tail of this organogram and year. They are listed together in one warning.
        glbSQL = "SELECT DISTINCT C.cdCategoriaEconomica"
        glbSQL = glbSQL & "   FROM ICCfgCategoriaEconomica C"
        glbSQL = glbSQL & "        LEFT JOIN ICLotacaoOrganograma L ON right(L.cdLotacao," & Len6(glbMascaraCE) & ") LIKE CONVERT(Varchar, C.cdCategoriaEconomica)+'%' AND L.cdOrganograma = " & mskcdOrganograma.Text & " AND L.nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & " Where right(L.cdLotacao, " & Len6(glbMascaraCE) & ") Is Null"
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
            GoTo FimErrodoBanco
        End If
        If Not glbSnapShot.EOF Then
            While Not glbSnapShot.EOF
                If locStringCategorias <> "" Then locStringCategorias = locStringCategorias & ", "
                locStringCategorias = locStringCategorias & glbSnapShot("cdCategoriaEconomica").Value
                glbSnapShot.MoveNext()
            End While
            supSMsgBox("As seguintes Categorias Econômicas não foram encontradas na importação: " & locStringCategorias & ".", vbExclamation)
        End If
        glbSnapShot.Close()

        ExcluiCategorias(12)

        'Verifica Categorias Econômicas das verbas contábeis existente que não seja utilizada nas Lotações das despesas
        '======================================================
        'Verifica se as Categorias Economicas cadastradas nas Verbas Contabéis não estão cadastradas após a importação
        locStringCategorias = ""
        ' Events of the period whose category is not blank and no longer exists in
        ' ICCategoriaEconomica are collected as "EEEE-RRRR@" pairs. Event 12 with reference 3
        ' gives "0012-0003", which is later split back at positions 1-4 and 6-9.
        glbSQL = "Select distinct cdEvento, cdReferencia from ICEvento"
        glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
        glbSQL = glbSQL & "   and cdCategoriaEconomica <> ' '"
        glbSQL = glbSQL & "   and cdCategoriaEconomica not in(Select cdCategoriaEconomica from ICCategoriaEconomica"
        glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
        glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2) & ")"
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
            GoTo FimErrodoBanco
        End If
        locStringCategorias = ""
        While glbSnapShot.EOF = False
            locStringCategorias = locStringCategorias & Format6(glbSnapShot("cdEvento").Value, "0000", 0, 0) & "-" & Format6(glbSnapShot("cdReferencia").Value, "0000", 0, 0) & "@"
            glbSnapShot.MoveNext()
        End While
        ' The trailing "@" is removed so the split below produces no empty element.
        If locStringCategorias <> "" Then
            locStringCategorias = Mid(locStringCategorias, 1, Len6(locStringCategorias) - 1)
        End If
        If glbSnapShot.RecordCount > 0 Then
            vetTemp = Split6(locStringCategorias, "@", -1, CompareMethod.Binary)
            glbParametro1 = ""
            For i = 0 To UBound6(vetTemp, 1)
                glbParametro1 = glbParametro1 & Mid(vetTemp(i), 1, 4) & "/" & Mid(vetTemp(i), 6, 4) & ", "
            Next i
            ' The pairs are shown as "EEEE/RRRR" separated by commas, with the final ", " cut off.
            ' Each pair then has its category set to a single space.
            supSMsgBoxEx("Categorias Econômicas e Referências(Cat./Ref.) não encontradas após a importação e serão zeradas na Verba Contábil (" & Mid(glbParametro1, 1, Len6(glbParametro1) - 2) & ").", 0, 1)
            For i = 0 To UBound6(vetTemp, 1)
                glbSQL = "update ICEvento set cdCategoriaEconomica = ' '"
                glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
                glbSQL = glbSQL & "   and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
                glbSQL = glbSQL & "   and cdEvento  =" & Mid(vetTemp(i), 1, 4)
                glbSQL = glbSQL & "   and cdReferencia =" & Mid(vetTemp(i), 6, 4)
                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DoNotCreate, glbPlataforma) Then
                    GoTo FimErrodoBanco
                End If
            Next i
        End If
        glbSnapShot.Close()

        'FINALMENTE LIMPA O FORM
        supLimpaForm(Me)
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        pnlAviso.Visible = False

        supSMsgBox("Fim da importação dos arquivos.", vbInformation)

Fim_Ok:
        ' Returns focus to the period field and allows the form to close again.
        supVoltaCampo(msknrAnoExercicio)
        glfPodeFechar = True
        Exit Sub

' Rolls back, restores the cursor and allows closing. supVerificaErro then picks the path: 1
' retries the failing statement with Resume, 2 clears the form and hides the panel, and any other
' value leaves the form as it is.
FimErrodoBanco:
        supRollback()
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        glfPodeFechar = True
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        supLimpaForm(Me)
        pnlAviso.Visible = False

    End Sub
End Class
