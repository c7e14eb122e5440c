' Copies data between files and databases, with a cancel check and a progress caption on pnlAviso.
' ImportaBinario reads a decoded text export script line by line, with a binary file open beside
' it, and picks out markers that locate binary field data. Importacao runs inside one transaction.
' For each table listed for the process in ProcessoTabela, it reads the matching W-prefixed table
' from the work database and builds one INSERT per row into the company database. Both routines
' reuse the form-level counter locContador, and both stop early when glbRelatorioCancelado is set.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Partial Public Class frmExportaImporta
    Inherits frmBase

#Region "Variaveis Locais"
    'Contador
#End Region

#Region "Variaveis Privadas"
    'Snapshot do processo
    'Variaveis para importacao
#End Region

    ''' <summary>
    ''' Opens the export script named in txtNmArquivo for line input and locNomeArquivoBinario in
    ''' binary mode, each on its own FreeFile6 handle. The two handles stay open together until end
    ''' of file, a "Tabela Estrangeira" line or a cancel.
    ''' </summary>
    Private Sub ImportaBinario()
        locArquivo = FreeFile6(0)
        FileOpen6(locArquivo, txtNmArquivo.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        locArquivoBinario = FreeFile6(0)
        FileOpen6(locArquivoBinario, locNomeArquivoBinario, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
        locTabelaAnterior = ""
        locContador = 0
        ' Each pass counts a line, repaints the caption and yields with DoEvents6, so the cancel
        ' flag can be set from the UI while the loop runs.
        Do Until EOF6(locArquivo) = True
            locContador += 1
            pnlAviso.Caption = "Atualizando Campo Binário... " & locContador
            DoEvents6()
            ' On cancel, both handles are closed before leaving, because the files are left open
            ' on no other path out of the loop.
            If glbRelatorioCancelado = True Then
                FileClose6(locArquivo)
                FileClose6(locArquivoBinario)
                On Error Resume Next
                Exit Sub
            End If
            'Linha a ser importada
            locLinha = FileLineInput6(locArquivo)
            locLinha = Decode(locLinha, 0)
            'Basea-se nos scripts da exportacao do campo binario
            'ex: Foto de Funcionario ja foi exportada.
            If InStr(locLinha, "Tabela Estrangeira") > 0 Then Exit Do
            If InStr(locLinha, "INSERT INTO") > 0 Then
                ' The span starts 12 characters after "INSERT INTO", which is the length of
                ' "INSERT INTO " with its space, and ends before the first "(". For "INSERT INTO
                ' Func(a,b)" it starts at 13 with length 17 - 13 = 4, giving "Func".
                Call Mid(locLinha, InStr(locLinha, "INSERT INTO") + 12, InStr(locLinha, "(") - (InStr(locLinha, "INSERT INTO") + 12))
                If InStr(locLinha, ".00,%$") > 0 Then Call Mid(locLinha, InStr(locLinha, "%1@") + 3, InStr(locLinha, "%2@") - (InStr(locLinha, "%1@") + 3))
            End If
            ' Lines carrying the binary marker read "%$Binario:position/size$%". The position
            ' starts 10 characters after the marker, which is its length, and runs to the first
            ' "/". For "%$Binario:120/45$%" this gives start 11, length 14 - 11 = 3, so "120".
            If InStr(locLinha, "%$Binario:") > 0 Then
                '1)Pega a posicao
                locPosicaoBinario = CDbl(Mid(locLinha, InStr(locLinha, "%$Binario:") + 10, InStr(locLinha, "/") - (InStr(locLinha, "%$Binario:") + 10)))
                '2)Pega o tamanho do campo binario
                Call Mid(locLinha, InStr(locLinha, "/") + 1, InStr(locLinha, "$%") - (InStr(locLinha, "/") + 1))
            End If
        Loop
        FileClose6(locArquivo)
        FileClose6(locArquivoBinario)
        On Error Resume Next
    End Sub

    ''' <summary>
    ''' Driven by ProcessoTabela rows in sqPrioridade order. inDeleta decides whether a table is
    ''' emptied once up front or has each incoming row's key deleted before that row is inserted.
    ''' dsChave lists the key fields.
    ''' </summary>
    Private Sub Importacao()

        Dim snpDadosWork    As DAORecordset
        Dim locSql          As String = ""
        Dim locComando      As String = ""

        'Inicio da transacao
        supBeginTrans()

        'Snap de tabelas que devem ser importadas
        glbSQL = "Select * from ProcessoTabela where "
        ' Val turns the masked process code into a number, so an empty mask gives 0.
        glbSQL &= " cdProcesso = " & Val(Me.mskCdProcesso.Text)
        glbSQL &= " order by cdProcesso, sqPrioridade"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        Do Until snpWork.EOF

            pnlAviso.Caption = "Importando... " & snpWork!nmTabela.Value
            DoEvents6()

            ' A cancel closes the open snapshots and rolls back everything written since
            ' supBeginTrans, including tables already finished.
            If glbRelatorioCancelado = True Then
                glbSnapShot.Close()
                snpWork.Close()
                supRollback()
                Exit Sub
            End If

            'Se deleta as informacoes anteriores antes de importar
            If snpWork!inDeleta.Value Then
                ' When inDeleta is true the whole target table is cleared here, which is why the
                ' per-row delete further down runs only when inDeleta is false.
                glbSQL = "Delete From " & snpWork!nmTabela.Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execut, glbPlataforma) Then

                End If
            End If

            'Abre o snapshot da tabela temporaria
            glbSQL = "Select * from W" & snpWork!nmTabela.Value

            ' The source rows come from the work database table named like the target with a
            ' leading "W". Its field list also fixes the column order of the INSERT.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma, snpDadosWork) Then

            End If

            'Comando para insert
            locComandoInsert = "INSERT INTO " & snpWork!nmTabela.Value & "("
            'Loop para colocar o comando de insercao
            For Y = 0 To snpDadosWork.Fields.Count - 1
                ' A comma follows every name but the last: fields A, B and C give "INSERT INTO
                ' T(A,B,C) VALUES (".
                If Y = snpDadosWork.Fields.Count - 1 Then
                    locComandoInsert &= snpDadosWork(Y).Name
                Else
                    locComandoInsert &= snpDadosWork(Y).Name & ","
                End If
            Next Y
            locComandoInsert &= ") VALUES ("

            'Loop dos registros que devem ser importados
            locContador = 0

            Do Until snpDadosWork.EOF

                locContador += 1
                pnlAviso.Caption = "Importando... " & snpWork!nmTabela.Value & " " & locContador & " de " & snpDadosWork.RecordCount
                DoEvents6()

                'Variavel preparada para o comando de insert
                locComando = locComandoInsert

                'Variavel para o where do comando de delete
                locSql = ""
                'Faz um loop pelos campos que existem na tabela sendo importada
                For Y = 0 To snpDadosWork.Fields.Count - 1
                    'Seleciona o comando SQL correto baseado no tipo do campo
                    Select Case snpDadosWork(Y).Type
                        ' These type codes are written as numbers through
                        ' supConverteNumeroFormatoAmericano, with null written as 0. A field
                        ' counts as a key when its upper-cased name occurs anywhere inside the
                        ' upper-cased dsChave.
                        Case 1, 2, 3, 4, 5, 6, 7, 21
                            locComando &= supConverteNumeroFormatoAmericano(If(IsNull(snpDadosWork(Y).Value), 0, snpDadosWork(Y).Value))
                            If InStr(UCase(snpWork!dsChave.Value), UCase(snpDadosWork(Y).Name)) > 0 Then
                                locSql &= " and " & snpDadosWork(Y).Name & " = " & supConverteNumeroFormatoAmericano(If(IsNull(snpDadosWork(Y).Value), 0, snpDadosWork(Y).Value))
                            End If
                        Case 10, 12
                            ' Text values are wrapped in double quotes after supDuplicaAspas, and
                            ' a null becomes a single space.
                            locComando = locComando & CStr(Chr(34)) & supDuplicaAspas(If(IsNull(snpDadosWork(Y).Value), " ", snpDadosWork(Y).Value)) & CStr(Chr(34))
                            If InStr(UCase(snpWork!dsChave.Value), UCase(snpDadosWork(Y).Name)) > 0 Then
                                locSql = locSql & " and " & snpDadosWork(Y).Name & " = " & Chr(34) & supDuplicaAspas(If(IsNull(snpDadosWork(Y).Value), " ", snpDadosWork(Y).Value)) & Chr(34)
                            End If
                        Case 11
                            ' Type 11 is always inserted as NULL, and a key of this type is
                            ' matched against 0.
                            locComando = locComando & "NULL"
                            If InStr(UCase(snpWork!dsChave.Value), UCase(snpDadosWork(Y).Name)) > 0 Then
                                locSql = locSql & " and " & snpDadosWork(Y).Name & " = 0"
                            End If
                        Case 8, 23
                            If IsNull(snpDadosWork(Y).Value) Then
                                locComando = locComando & "NULL"
                                If InStr(UCase(snpWork!dsChave.Value), UCase(snpDadosWork(Y).Name)) > 0 Then
                                    locSql = locSql & " and " & snpDadosWork(Y).Name & " = NULL"
                                End If
                            Else
                                ' Dates become #mm/dd/yyyy# literals, so the third day of the
                                ' fourth month is written #04/03/ followed by the year and #.
                                locComando = locComando & "#" & Format6(snpDadosWork(Y).Value, "mm/dd/yyyy", 0, 0) & "#"
                                If InStr(UCase(snpWork!dsChave.Value), UCase(snpDadosWork(Y).Name)) > 0 Then
                                    locSql = locSql & " and " & snpDadosWork(Y).Name & " = " & "#" & Format6(snpDadosWork(Y).Value, "mm/dd/yyyy", 0, 0) & "#"
                                End If
                            End If
                    End Select
                    ' A comma goes between values only, to keep the value count equal to the
                    ' column list built above.
                    If Y <> snpDadosWork.Fields.Count - 1 Then
                        locComando &= ","
                    End If
                Next Y

                locComando &= ")"
                If locSql <> "" Then
                    ' Mid from position 5 drops the leading " and": " and a = 1 and b = 2" becomes
                    ' " Where  a = 1 and b = 2".
                    locSql = " Where " & Mid(locSql, 5)
                End If
                If Not snpWork!inDeleta.Value Then
                    glbSQL = "Delete from " & snpWork!nmTabela.Value & locSql
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execut, glbPlataforma) Then

                    End If
                End If

                'Executa o comando de inserção na tabela
                If Not supCreateRecordset(locComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execut, glbPlataforma) Then
                    ' A failed insert only shows a message. The loop goes on, and the transaction
                    ' is still committed at the end.
                    supSMsgBox("Ocorreu erro!", vbExclamation)
                End If
                snpDadosWork.MoveNext()
            Loop

            snpDadosWork.Close()
            snpWork.MoveNext()

        Loop

        snpWork.Close()
        pnlAviso.Caption = "Importando... "
        DoEvents6()
        ' The commit is reached only after every listed table has been processed without a cancel.
        supCommitTrans()

    End Sub
End Class
