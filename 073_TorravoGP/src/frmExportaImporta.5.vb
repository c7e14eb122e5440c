' Imports a text export file into the work database and then rewrites imported key values using a
' mapping table. ImportaWork skips four header lines. It then builds SQL statements line by line,
' replacing binary placeholders and person-code tokens, and runs each statement when its end
' marker arrives. A second pass issues one UPDATE per mapping row. The lookup helpers and
' ImportaWork share glbSQL, glbSnapShot, locContador and locMaiorCdPessoa. The event handlers
' switch the form between export and import mode through button visibility, captions and
' glbParametro1.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class frmExportaImporta
    Inherits frmBase

    'Variaveis para Importar

    Private Sub ImportaWork()

        ' lngInsere gathers statement text across lines; a String that starts as Nothing
        ' concatenates like an empty string, so the first statement needs no setup.
        Dim lngInsere As String
        Dim lngWhere As String
        Dim lngTabela As String
        Dim lngCampo As String
        locContador = 0

        ' The text file takes locArquivo first, so the number FreeFile6 returns next is a
        ' different one for the binary file.
        Call VB6FileMethods.FileOpen6(locArquivo, txtNmArquivo.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        locArquivoBinario = VB6FileMethods.FreeFile6(0)

        If locTemArquivoBinario Then
            Call VB6FileMethods.FileOpen6(locArquivoBinario, locNomeArquivoBinario, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
        End If

        ' Le cabeçalho
        locLinha = VB6FileMethods.FileLineInput6(locArquivo)
        ' Le Nome da Tabela
        locLinha = VB6FileMethods.FileLineInput6(locArquivo)
        ' Linha de Titulos do arquivo
        locLinha = VB6FileMethods.FileLineInput6(locArquivo)
        ' linha de traços do arquivo
        locLinha = VB6FileMethods.FileLineInput6(locArquivo)

        ' Alimenta tabela temporaria qdo nao existir
        Do While Not VB6FileMethods.EOF6(locArquivo)
            ' le proxima linha
            locLinha = VB6FileMethods.FileLineInput6(locArquivo)
            ' Each line goes through Decode before any marker is searched, so markers are matched
            ' in the decoded text.
            locLinha = Decode(locLinha, 0)

            locContador = locContador + 1
            ' DoEvents lets pending UI events run, so glbRelatorioCancelado can change during the
            ' loop; on cancel both files are closed and nothing more is executed.
            pnlAviso.Caption = "Carregando Tabela Temporaria... " & locContador
            VB6Methods.DoEvents6()
            If glbRelatorioCancelado Then
                Call VB6FileMethods.FileClose6(locArquivo)
                Call VB6FileMethods.FileClose6(locArquivoBinario)
                Exit Sub
            End If

            ' A binary placeholder from "%$Binario:" up to the next "$%" is replaced. For example,
            ' "a,%$Binario:x$%,b" becomes "a,NULL,b" when glbPlataforma is 3; otherwise NULL is
            ' passed through supDuplicaAspas and wrapped in double quotes.
            If InStr(locLinha, "%$Binario:") > 0 Then
                If glbPlataforma = 3 Then
                    locLinha = Mid(locLinha, 1, InStr(locLinha, "%$Binario:") - 1) & "NULL" & Mid(locLinha, InStr(locLinha, "$%") + 2)
                Else
                    locLinha = Mid(locLinha, 1, InStr(locLinha, "%$Binario:") - 1) & Chr(34) & supDuplicaAspas("NULL") & Chr(34) & Mid(locLinha, InStr(locLinha, "$%") + 2)
                End If
            End If

            ' sai do laço
            If InStr(locLinha, "Tabela Estrangeira") > 0 Then
                ' A "Tabela Estrangeira" line ends the read, and any statement text collected
                ' without its end marker is dropped.
                Exit Do
            End If

            ' The text between "%1@" and "%2@" is passed as the person code and the text between
            ' "%2@" and "%3@" as the clone code. For example, "x %1@12%2@AB%3@ y" becomes "x " &
            ' ProcuraCodigoPessoa("12", "AB") & " y".
            If InStr(locLinha, "%1@") > 0 Then
                lngWhere = Mid(locLinha, InStr(locLinha, "%1@") + 3)
                lngTabela = Mid(lngWhere, 1, InStr(lngWhere, "%2@") - 1)
                lngWhere = Mid(locLinha, InStr(locLinha, "%2@") + 3)
                lngCampo = Mid(lngWhere, 1, InStr(lngWhere, "%3@") - 1)

                locLinha = Mid(locLinha, 1, InStr(locLinha, "%1@") - 1) & _
                           ProcuraCodigoPessoa(lngTabela, lngCampo) & _
                           Mid(locLinha, InStr(locLinha, "%3@") + 3)
            End If

            ' Procura fim do comando
            If InStr(locLinha, "@Fim@") > 0 Then
                ' Text before "@Fim@" completes the statement, which is executed and then cleared.
                ' Lines are joined with no separator, and text after the marker on the same line
                ' is discarded.
                lngInsere = lngInsere & Mid(locLinha, 1, InStr(locLinha, "@Fim@") - 1)
                If Not supCreateRecordset(lngInsere, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.EXECUTE, glbPlataforma) Then

                End If
                lngInsere = ""
            Else
                lngInsere = lngInsere & locLinha
            End If
        Loop

        Call VB6FileMethods.FileClose6(locArquivo)
        If locTemArquivoBinario Then
            Call VB6FileMethods.FileClose6(locArquivoBinario)
        End If

        '************** Inicio da conversão do DE - PARA *****************

        locContador = 0
        ' The mapping pass keeps only rows whose origin and destination differ and whose origin is
        ' not empty, sorted by table, field and origin value.
        glbSQL = "SELECT * FROM " & locTabelaTemp

        glbSQL = glbSQL & " Where vlCampoOrigem <> vlCampoDestino"

        glbSQL = glbSQL & " and vlCampoOrigem <> ''"
        glbSQL = glbSQL & " ORDER BY nmTabela, nmCampo, vlCampoOrigem"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SNAPSHOT, glbPlataforma, snpWork) Then
            GoTo skip
        End If

skip:
        Do While Not snpWork.EOF

            locContador = locContador + 1
            pnlAviso.Caption = "Atualiza De/Para " & locContador
            VB6Methods.DoEvents6()
            If glbRelatorioCancelado Then
                snpWork.Close()
                Exit Sub
            End If

            ' nmTabela must contain "#"; the part before it gets a "W" prefix, so "Cliente#2"
            ' gives "UPDATE WCliente".
            glbSQL = "UPDATE W" & Mid(snpWork("nmTabela").Value, 1, InStr(snpWork("nmTabela").Value, "#") - 1)

            glbSQL = glbSQL & " set " & snpWork("nmCampo").Value & " = " & snpWork("vlCampoDestino").Value

            ' With an empty SQL column, the where clause compares the field to the origin value
            ' without quotes.
            If Trim(snpWork("SQL").Value) = "" Then
                glbSQL = glbSQL & " Where " & snpWork("nmCampo").Value & " = " & snpWork("vlCampoOrigem").Value
            Else
                ' verifica se tem comando SQL caso nao, monta where
                If InStr(snpWork("SQL").Value, "@Fim") > 0 Then

                    ' The text before "@Fim" is kept, and the field comparison is added by Tipo: 1
                    ' to 7 unquoted, 10 and 12 in single quotes, 8 between # signs, and 11
                    ' appended as is with no operator.
                    glbSQL = glbSQL & Mid(snpWork("SQL").Value, 1, InStr(snpWork("SQL").Value, "@Fim") - 1)
                    glbSQL = glbSQL & " and " & snpWork("nmCampo").Value

                    Select Case snpWork("Tipo").Value
                        Case 1, 2, 3, 4, 5, 6, 7
                            glbSQL = glbSQL & " = " & snpWork("vlCampoOrigem").Value
                        Case 10, 12
                            glbSQL = glbSQL & " = '" & snpWork("vlCampoOrigem").Value & "'"
                        Case 11
                            glbSQL = glbSQL & snpWork("vlCampoOrigem").Value
                        Case 8
                            glbSQL = glbSQL & " = #" & snpWork("vlCampoOrigem").Value & "#"
                    End Select
                Else
                    ' An SQL value without "@Fim" is appended whole as the rest of the statement.
                    glbSQL = glbSQL & snpWork("SQL").Value
                End If
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.EXECUTE, glbPlataforma) Then

            End If
            snpWork.MoveNext()
        Loop

        snpWork.Close()

    End Sub

    ''' <summary>
    ''' Looks up the DePara row matching all four keys, doubling single quotes in each value. It
    ''' returns vlCampoDestino, or "" when no row matches or the query fails.
    ''' </summary>
    Private Function LeituraTabelaDePara(PTabela, PCampo, PConteudo, PWhere) As String

        LeituraTabelaDePara = ""
        glbSQL = "Select * from DePara"
        glbSQL = glbSQL & " Where nmTabela = '" & Replace(CStr(PTabela), "'", "''") & "'"
        glbSQL = glbSQL & " and nmCampo = '" & Replace(CStr(PCampo), "'", "''") & "'"
        glbSQL = glbSQL & " and vlCampoOrigem = '" & Replace(CStr(PConteudo), "'", "''") & "'"
        glbSQL = glbSQL & " and dsWhere = '" & Replace(CStr(PWhere), "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
            GoTo Skip
        End If

        ' The row is read from the shared glbSnapShot, which is closed only when the query
        ' succeeded.
        If Not glbSnapShot.EOF Then
            LeituraTabelaDePara = glbSnapShot("vlCampoDestino").Value
        End If

        glbSnapShot.Close()
Skip:

    End Function

    ''' <summary>
    ''' Returns nrVersao from the first VersaoBanco row, or "" when the table is empty or the query
    ''' fails.
    ''' </summary>
    Private Function LeVersaoBanco() As String

        LeVersaoBanco = ""
        glbSQL = "Select * from VersaoBanco"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
            GoTo Skip
        End If

        If glbSnapShot.EOF Then
            LeVersaoBanco = ""
        Else
            LeVersaoBanco = glbSnapShot("nrVersao").Value
        End If

        glbSnapShot.Close()
Skip:

    End Function

    ''' <summary>
    ''' Entering the process field makes buttons, captions and glbParametro1 match the selected
    ''' mode.
    ''' </summary>
    Private Sub mskcdProcesso_Enter() Handles mskCdProcesso.Enter

        Try
            If optExporta.Value Then
                sbbButtonBar.ButtonVisible("Exporta") = True
                sbbButtonBar.ButtonVisible("Importa") = False
                mskCdProcesso.Caption = "Formato Origem:"
                txtNmArquivo.Caption = "Arquivo Destino:"
                glbParametro1 = "Exporta"
            Else
                sbbButtonBar.ButtonVisible("Exporta") = False
                sbbButtonBar.ButtonVisible("Importa") = True
                mskCdProcesso.Caption = "Formato Destino:"
                txtNmArquivo.Caption = "Arquivo Origem:"
                glbParametro1 = "Importa"
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub mskcdProcesso_Leave() Handles mskCdProcesso.Leave

        Try
            ' Moving focus to either option button skips validation, so switching mode does not
            ' prompt for a process code.
            If ActiveControl6 Is optImporta Then
                Exit Sub
            End If
            If ActiveControl6 Is optExporta Then
                Exit Sub
            End If
            If Not supValidaCampo(mskCdProcesso) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskCdProcesso) Then
                Exit Sub
            End If

            ' An unknown process code shows a message and supVoltaCampo returns to the field.
            If Not ProcuraProcesso(mskCdProcesso.Text) Then
                Call supSMsgBox("Processo inexistente!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Call supVoltaCampo(mskCdProcesso)
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Export mode enables the process code and the Seleciona button. Import mode, below, disables
    ''' both and moves to the file name field.
    ''' </summary>
    Private Sub optExporta_Click() Handles optExporta.Click
        Try
            sbbButtonBar.ButtonVisible("Exporta") = True
            sbbButtonBar.ButtonVisible("Importa") = False
            txtNmArquivo.Caption = "Arquivo Destino:"
            glbParametro1 = "Exporta"
            mskCdProcesso.Enabled = True
            lbldsProcesso.Enabled = True
            Call supVoltaCampo(mskCdProcesso)
            sbbButtonBar.ButtonEnabled("Seleciona") = True
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub optImporta_Click() Handles optImporta.Click
        Try
            sbbButtonBar.ButtonVisible("Exporta") = False
            sbbButtonBar.ButtonVisible("Importa") = True
            txtNmArquivo.Caption = "Arquivo Origem:"
            glbParametro1 = "Importa"
            mskCdProcesso.Enabled = False
            lbldsProcesso.Enabled = False
            Call supVoltaCampo(txtNmArquivo)
            sbbButtonBar.ButtonEnabled("Seleciona") = False
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the cdClone of the given person, or "" when there is no row or the query fails;
    ''' PcdPessoa is concatenated as a number.
    ''' </summary>
    Private Function ProcuraClone(PcdPessoa As Integer) As String
        ProcuraClone = ""
        locSQL = "Select cdClone from Pessoa where cdPessoa = " & PcdPessoa
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
            GoTo Skip
        End If

        If Not glbSnapShot.EOF Then
            ProcuraClone = glbSnapShot("cdClone").Value
        End If

        glbSnapShot.Close()
Skip:

    End Function

    ''' <summary>
    ''' Maps an imported person code to a local one. A person whose cdClone equals PClone wins
    ''' first. Otherwise, if the same code exists with that clone, the code is kept. If the code
    ''' exists with another clone, a new number comes from locMaiorCdPessoa. If the code does not
    ''' exist, or a query fails, PPessoa is returned.
    ''' </summary>
    Private Function ProcuraCodigoPessoa(PPessoa, PClone) As Double
        ProcuraCodigoPessoa = PPessoa
        locSQL = "Select cdPessoa from Pessoa where cdClone = '" & Replace(CStr(PClone), "'", "''") & "'"
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
            GoTo Skip
        End If

        If Not glbSnapShot.EOF Then
            ProcuraCodigoPessoa = glbSnapShot("cdPessoa").Value
        Else
            ' The first result is closed before glbSnapShot is reused for the second query.
            glbSnapShot.Close()
            locSQL = "Select cdPessoa, cdClone from Pessoa where cdPessoa = " & CDbl(PPessoa)
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
                GoTo Skip1
            End If
            If Not glbSnapShot.EOF Then
                If glbSnapShot("cdClone").Value = PClone Then
                    ProcuraCodigoPessoa = glbSnapShot("cdPessoa").Value
                Else
                    ' For example, with PPessoa 12 and PClone "AB", no row with clone "AB", and
                    ' row 12 holding clone "CD": if locMaiorCdPessoa is 500, this returns 501, and
                    ' the next such conflict gives 502.
                    locMaiorCdPessoa = locMaiorCdPessoa + 1
                    ProcuraCodigoPessoa = locMaiorCdPessoa
                End If
            Else
                ProcuraCodigoPessoa = PPessoa
            End If
            glbSnapShot.Close()
Skip1:
        End If

Skip:

    End Function

End Class
