' Imports one incoming record of employee history text into HistoricoFuncionario. The record's
' field values are read from TabTabelaDBArquivo and the employee is checked against Funcionario.
' Inside a transaction, the text is then either appended to an existing history row or inserted as
' a new one. State kept outside the method (LocCdMatricula2, LocNrSequencia2, locPassou,
' locControleAnotacoes) carries over between calls: it decides whether a record continues the
' previous employee's history and whether the overwrite question was already asked. Failures write
' a fixed-column line to the file numbered locNumeroArquivoErro and add to glbTotalErros; some
' also set locProcessoCancelado to -1.
Imports SULibrary
Imports GP.Comum
Imports VBLibrary

Partial Public Class clrImportacaoConv
    Inherits SUControlador

    Private Sub AlimentaTabelaHistoricoAnotacoes()
        Dim I             As Short 'indice
        Dim J             As Short 'indice
        Dim Arq As String
        Dim vtItens() As typQualquer
        Dim locConsLin As String = ""
        Dim locDsTexto As String = ""
        Dim locContinua As String = ""

        On Error GoTo Trata_erro

        Arq = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        'Carregar Dados para Tabela Funcionario_historico
        locContinua = "HistoricoFuncionario"
        ' Per-record values are cleared before the field loop fills them again.
        LocSqMovimento = 0
        LoccdMatricula = 0
        locSqcontrato = 0
        locSubstitui = False
        glbItemSelect = ""
        ReDim vtItens(0)
        
        'Verificar quais os campos chave (IndId = 1) que fazem parte da tabela
        glbSQL = " Select sysobjects.name, syscolumns.name as Campo, sysindexes.indid, sysindexes.name , sysindexes.id"
        ' Catalog query listing the columns of the index with indid = 1 on HistoricoFuncionario,
        ' joining sysindexes, sysindexkeys, syscolumns and sysobjects; only user tables (xtype
        ' 'U') match.
        glbSQL = glbSQL & " from sysindexes, sysindexkeys, syscolumns, sysobjects"
        glbSQL = glbSQL & " where sysindexes.indid = sysindexkeys.indid"
        glbSQL = glbSQL & " and sysindexkeys.id = sysindexes.id"
        glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
        glbSQL = glbSQL & " and syscolumns.colid = sysindexkeys.colid"
        glbSQL = glbSQL & " and syscolumns.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & locContinua & "'"
        glbSQL = glbSQL & " and sysobjects.id = syscolumns.id"
        glbSQL = glbSQL & " and sysindexes.indid = 1"
        ' A failed catalog query leaves the method without writing an error line.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        ' Column names are collected as "+name;" pieces, e.g. columns cdMatricula and sqContrato
        ' give "+cdMatricula;+sqContrato;+".
        glbItemSelect = "+"
        While glbSnapShot.EOF = False
            glbItemSelect = glbItemSelect & glbSnapShot("campo").Value & ";" & "+"
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()

        ' Drops the leading "+", so the example becomes "cdMatricula;+sqContrato;+".
        glbItemSelect = Mid(CStr(glbItemSelect), 2, VB6Methods.Len6(glbItemSelect))
        ReDim vtItens(0)
        ' Nothing in the loop body but RetiraRetorno can change glbItemSelect, so the loop ends
        ' only once that call leaves it empty.
        While glbItemSelect <> ""
            ReDim Preserve vtItens(VB6ArrayMethods.UBound6(vtItens, 1) + 1)
            vtItens(VB6ArrayMethods.UBound6(vtItens, 1)).campo1 = RetiraRetorno()
        End While

        'Definir Estrutura para o Select
        For I = 0 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) - 1
            If LCase(Trim(TabTabelaDBArquivo(I + 1).nmCampo)) = "cdmatricula" Then
                LoccdMatricula = CInt(Trim(TabTabelaDBArquivo(I + 1).dsConteudoCampo))
            End If
            If LCase(Trim(TabTabelaDBArquivo(I + 1).nmCampo)) = "sqcontrato" Then
                locSqcontrato = CShort(Trim(TabTabelaDBArquivo(I + 1).dsConteudoCampo))
            End If
            If LCase(Trim(TabTabelaDBArquivo(I + 1).nmCampo)) = "nrsequencia" Then
                locnrSequencia = CShort(Trim(TabTabelaDBArquivo(I + 1).dsConteudoCampo))
            End If
            If LCase(Trim(TabTabelaDBArquivo(I + 1).nmCampo)) = "nrlinhas" Then
                LocNrLinhas=  CShort(Trim(TabTabelaDBArquivo(I + 1).dsConteudoCampo))
            End If
            If LCase(Trim(TabTabelaDBArquivo(I + 1).nmCampo)) = "dstexto" Then
                ' The text is taken untrimmed, exactly as it came in the record.
                locDsTexto = TabTabelaDBArquivo(I + 1).dsConteudoCampo
            End If
        Next I

        'Verificar se matricula existe
        glbSQL = "Select cdpessoa, dtAdmissao from Funcionario"
        glbSQL = glbSQL & " where cdMatricula =" & CStr(LoccdMatricula)
        glbSQL = glbSQL & "   and sqContrato =" & CStr(locSqcontrato)

        ' Not applied to the Boolean result and compared with 0 is true only when
        ' supCreateRecordset returned True (Not True = False = 0). A failed query skips the whole
        ' block and falls through into Trata_erro.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma)) = 0 Then
            Dim locdsTempo As Double
            locdsTempo = 0
            If glbSnapShot.EOF = False Then
                locdsTempo = CDbl(glbSnapShot("cdPessoa").Value)
            End If
            glbSnapShot.Close()
            ' A missing Funcionario row and a cdPessoa of 0 are both treated as an unregistered
            ' employee.
            If locdsTempo = 0 Then
                locdsErro = "Matrícula não Cadastrada. Matric. = " & CStr(LoccdMatricula) & "/" & CStr(locSqcontrato)
                locNrErro.Value = "0"
                ' The record counter is formatted with thousands separators and right-aligned in
                ' 14 characters, e.g. 1234 becomes "1,234" with leading padding.
                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                glbItemSelect = ""
                ' With glbItemSelect emptied, glbSQL becomes 30 spaces plus one, filling the
                ' field-name column of the log line.
                glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(CStr(glbItemSelect)), 1, 30))) & " "
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                Exit Sub
            End If
            ' The transaction starts only after the employee is validated; the commit is on the
            ' success path below.
            supBeginTrans()
            ' When locPassou2 is True, the existing-history check and overwrite question are
            ' skipped entirely.
            If locPassou2 = False Then
                ' A new employee number resets locPassou, so the check runs again for that
                ' employee.
                If LocCdMatricula2 = 0 Or LocCdMatricula2 <> LoccdMatricula Then
                    locPassou = False
                End If
                If locPassou = False Then
                    'Antes de quebrar as linhas em 105, verificar se já existe algum
                    'Historico.
                    glbSQL = "Select * from HistoricoFuncionario"
                    glbSQL = glbSQL & " where cdMatricula =" & CStr(LoccdMatricula)
                    glbSQL = glbSQL & " and sqContrato =" & CStr(locSqcontrato)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then
                        GoTo Trata_erro
                    End If
                    ' When history already exists, locPassou becomes True whatever the answer, so
                    ' the question is asked once per employee. Without history it stays False and
                    ' the check repeats on the next record.
                    If glbSnapShot.EOF = False Then
                        glbSnapShot.Close()
                        'Caso já exista algum histórico esta matrícula será cadastrada:
                        If supFMsgBox("Histórico(s) já cadastrado(s), deseja sobrepor todos os Históricos existentes desta Matrícula? ", vbYesNo + vbQuestion, 0) = vbYes Then
                            ' A Yes answer removes every row of this employee and contract, all
                            ' sequences included.
                            glbSQL = "DELETE from HistoricoFuncionario"
                            glbSQL = glbSQL & " where cdMatricula =" & CStr(LoccdMatricula)
                            glbSQL = glbSQL & " and sqContrato =" & CStr(locSqcontrato)
                            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsDynamic, glbPlataforma) Then
                                GoTo Trata_erro
                            End If
                        End If
                        locPassou = True
                    Else
                        glbSnapShot.Close()
                    End If
                End If
            End If

            glbSQL = "Select * from HistoricoFuncionario"
            glbSQL = glbSQL & " where cdMatricula =" & CStr(LoccdMatricula)
            glbSQL = glbSQL & " and sqContrato =" & CStr(locSqcontrato)
            glbSQL = glbSQL & " and cdSequencia = " & CStr(locnrSequencia)
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma)) = 0 Then
                locConsLin = ""
                If glbSnapShot.EOF = False Then
                    ' First record seen for a new employee whose sequence row already exists: the
                    ' employee and sequence are remembered but nothing is written. The re-query
                    ' below then finds the row, so this record's text is not stored.
                    If LocCdMatricula2 = 0 Or LocCdMatricula2 <> LoccdMatricula Then
                        LocCdMatricula2 = LoccdMatricula
                        LocNrSequencia2 = locnrSequencia
                        locControleAnotacoes = 0
                        glbSnapShot.Close()
                        'Não serve a linha.
                    Else
                        'Caso não exista nenhuma linha
                        If LocNrSequencia2 = locnrSequencia Then
                            'Caso quebre serve e tem que executar o update
                            locConsLin = CStr(glbSnapShot("texto").Value)
                            glbSnapShot.Close()
                            locSQL = " Update HistoricoFuncionario "
                            ' Text is cut into 105-character lines, each ending in vbNewLine. For
                            ' example, 250 characters give J = 1, 106, 211 and lines of 105, 105
                            ' and 40. A text of exactly 105 takes the loop and yields the same
                            ' single line as a shorter one; an empty text adds just a line break.
                            If VB6Methods.Len6(locDsTexto) < 105 Then
                                locConsLin = locConsLin & locDsTexto & vbNewLine
                            Else
                                For J = 1 To VB6Methods.Len6(locDsTexto) Step 105
                                    locConsLin = locConsLin & Mid(locDsTexto, J, 105) & vbNewLine
                                Next
                            End If
                            'Caso ultrapasse no máximo de caracteres.
                            If VB6Methods.Len6(locConsLin) > 32592 Then
                                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                                locNrErro.Value = VB6Methods.Str6(Err.Number)
                                locdsErro = "Muitos regitros importado para mesma matricula " & CStr(LoccdMatricula)
                                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(Space(30), 1, 30) & Space(7) & locNrErro.Value & Space(5) & locdsErro)
                                glbTotalErros = glbTotalErros + 1
                                locProcessoCancelado = -1
                                Exit Sub
                            End If
                            'Caso seja cadastrada linha anterior
                            locSQL = locSQL & " set Texto = " & Chr(34) & supDuplicaAspas(locConsLin) & Chr(34)
                            locSQL = locSQL & " where cdMatricula = " & CStr(LoccdMatricula)
                            locSQL = locSQL & "   and sqContrato = " & CStr(locSqcontrato)
                            locSQL = locSQL & "   and cdSequencia = " & CStr(locnrSequencia)
                            If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsDynamic, glbPlataforma) Then
                                GoTo Trata_erro
                            End If
                            ' -1 records that the update was done, so the insert block below is
                            ' skipped.
                            locControleAnotacoes = -1
                        Else
                            ' A different sequence for the same employee leaves the existing row
                            ' untouched; because the row exists, the insert block adds nothing
                            ' either.
                            glbSnapShot.Close()
                        End If
                    End If
                Else
                    ' No row for this sequence yet: the employee and sequence are remembered and
                    ' the insert path follows.
                    LocCdMatricula2 = LoccdMatricula
                    LocNrSequencia2 = locnrSequencia
                    locControleAnotacoes = 0
                    glbSnapShot.Close()
                End If
                If locControleAnotacoes <> -1 Then
                    'Caso não exista nenhuma linha ja aumeta e considera neste local
                    glbSQL = "Select * from HistoricoFuncionario"
                    glbSQL = glbSQL & " where cdMatricula =" & CStr(LoccdMatricula)
                    glbSQL = glbSQL & " and sqContrato =" & CStr(locSqcontrato)
                    glbSQL = glbSQL & " and cdSequencia = " & CStr(locnrSequencia)
                    ' The row is looked up again so that an existing row is never inserted a
                    ' second time.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then
                        GoTo Trata_erro
                    End If
                    If glbSnapShot.EOF = False Then
                        glbSnapShot.Close()
                    Else
                        glbSnapShot.Close()
                        glbSQL = "Insert Into HistoricoFuncionario(cdMatricula,sqContrato,cdSequencia,Texto)"
                        glbSQL = glbSQL & " values (" & CStr(LoccdMatricula)
                        glbSQL = glbSQL & " , " & CStr(locSqcontrato)
                        glbSQL = glbSQL & " , " & CStr(locnrSequencia)

                        'Break quebra texto em linhas de 105 characters.
                        locConsLin = ""
                        If VB6Methods.Len6(locDsTexto) < 105 Then
                            locConsLin = locDsTexto & vbNewLine
                        Else
                            'Caso não exista nenhuma linha
                            For J = 1 To VB6Methods.Len6(locDsTexto) Step 105
                                locConsLin = locConsLin & Mid(locDsTexto, J, 105) & vbNewLine
                            Next
                        End If
                        glbSQL = glbSQL & " , " & Chr(34) & supDuplicaAspas(locConsLin) & Chr(34)
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsDynamic, glbPlataforma) Then
                            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                            locNrErro.Value = VB6Methods.Str6(Err.Number)
                            ' An error text containing "violada" is reported as "Registro Duplo";
                            ' any other error goes through supRetornaErroTraduzido.
                            If InStr(ErrorToString, "violada") > 0 Then
                                locdsErro = "Registro Duplo"
                            Else
                                locdsErro = supRetornaErroTraduzido(Err, True)
                            End If
                            VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(Space(30), 1, 30) & Space(7) & locNrErro.Value & Space(5) & locdsErro)
                            glbTotalErros = glbTotalErros + 1
                            locProcessoCancelado = -1
                            Exit Sub
                        End If
                    End If
                End If
                ' The commit is reached on every path through the sequence query that did not exit
                ' early, including paths that wrote nothing.
                supCommitTrans()
                Exit Sub
            End If
        End If
Trata_erro:
        ' Reached by GoTo or by falling out of a failed query test. The log names the
        ' TabTabelaDBArquivo entry at I + 1, which during the field loop is the entry being
        ' converted. The translated field name is padded or cut to 30 characters by Mid(name &
        ' Space(30), 1, 30).
        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
        locNrErro.Value = VB6Methods.Str6(Err.Number)
        locdsErro = supRetornaErroTraduzido(Err, True) & " => " & TabTabelaDBArquivo(I + 1).dsConteudoCampo
        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(TabTabelaDBArquivo(I + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(7) & locNrErro.Value & Space(5) & locdsErro)
        ' The error is counted here; locProcessoCancelado is left unchanged on this path.
        glbTotalErros = glbTotalErros + 1

    End Sub
End Class
