' Maintains an import layout form: it saves a layout's header and field list, prints it as a
' report, and manages the return-file name field. The layout is keyed by the numeric value of
' mskcdFormatacao, always with table code 1. The header goes to ImportacaoOrigem and the field
' rows to ImportacaoOrigemCampo. Saving runs its statements through the shared glbSQL string and
' the shared recordset routines, in one transaction: delete the old field rows, insert the fields
' from TabTabelaDBArquivo, then update or insert the header. Printing reads the same two tables
' back and lays each field out in fixed report columns.
Imports GP.Dominio

Partial Public Class clrImportacaoMv
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Layout description; saving refuses a blank or all-space value and writes it as dsFormatacao.
    ''' </summary>
    Public WithEvents txtdsFormatacao As SUControls.ISUMask
    ''' <summary>
    ''' Its Menu property is the authorization context checked against the "Grava" action before
    ''' anything is written.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Layout code; its Val result keys every delete, select, update and insert below.
    ''' </summary>
    Public WithEvents mskcdFormatacao As SUControls.ISUMask

    ''' <summary>
    ''' Checks run in order and each one exits at the first failure. Most of them return focus to
    ''' the offending field, but the file-length check does not.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        ' Errors raised here jump to Trata_Erro, where supVerificaErro decides whether to resume
        ' or clear the form.
        On Error GoTo Trata_Erro

        If Trim(mskcdFormatacao.Text) = "" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MB_OK + MB_ICONEXCLAMATION)
            SULibrary.modSULIB.supVoltaCampo(mskcdFormatacao)
            Exit Sub
        End If

        If Trim(txtdsFormatacao.Text) = "" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MB_OK + MB_ICONEXCLAMATION)
            SULibrary.modSULIB.supVoltaCampo(txtdsFormatacao)
            Exit Sub
        End If

        ' A name of exactly 256 characters passes, and 257 is rejected.
        If VBLibrary.VB6Methods.Len6(txtNMArquivoIntegracao.Text) > 256 Then
            SULibrary.modSULIB.supSMsgBox("Nome do Arquivo deverá ser inferior a 256 caracteres.", MB_OK + MB_ICONEXCLAMATION)
            Exit Sub
        End If


        ' Dir6 returns an empty string when no file matches the path, so the file must already
        ' exist before the layout can be saved.
        If VBLibrary.VB6Methods.Dir6(txtNMArquivoIntegracao.Text, FileAttribute.Normal) = "" Then
            SULibrary.modSULIB.supSMsgBox("O caminho e/ou arquivo informado é inválido.", MB_OK + MB_ICONEXCLAMATION)
            SULibrary.modSULIB.supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        ' Authorization is checked before the transaction opens, so a refusal leaves nothing to
        ' roll back.
        If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        ' All following statements share this transaction, and every failed step rolls it back and
        ' exits before the commit.
        SULibrary.modSUSQL.supBeginTrans()
        ' The field list is replaced wholesale: all field rows for this code are removed and then
        ' rebuilt from TabTabelaDBArquivo.
        SULibrary.modSULIB.glbSQL = "DELETE FROM ImportacaoOrigemCampo "
        ' Val reads the leading number of the text, so " 12" becomes 12, giving " Where
        ' cdFormatacao = 12".
        SULibrary.modSULIB.glbSQL &= " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        SULibrary.modSULIB.glbSQL &= " and CdTabela = 1"

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecutar, SULibrary.modSUSQL.glbPlataforma) Then
            SULibrary.modSUSQL.supRollback()
            Exit Sub
        End If
        ' Entries are read from index 1 up to the upper bound. If the upper bound is 0, no field
        ' rows are inserted and only the header is written.
        For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            SULibrary.modSULIB.glbSQL = "Insert into ImportacaoOrigemCampo "
            SULibrary.modSULIB.glbSQL &= "(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao,dsConteudo)"
            SULibrary.modSULIB.glbSQL &= " values ("
            SULibrary.modSULIB.glbSQL &= Val(mskcdFormatacao.Text)
            SULibrary.modSULIB.glbSQL &= ",1"
            SULibrary.modSULIB.glbSQL &= "," & CInt(TabTabelaDBArquivo(i).cdCampo)
            ' Single quotes are doubled so the value stays inside its SQL literal, for example a'b
            ' becomes a''b.
            SULibrary.modSULIB.glbSQL &= ",'" & Replace(TabTabelaDBArquivo(i).nmCampo, "'", "''") & "'"
            SULibrary.modSULIB.glbSQL &= ",'" & Replace(TabTabelaDBArquivo(i).nmCampoTraduzido, "'", "''") & "'"
            SULibrary.modSULIB.glbSQL &= "," & Val(TabTabelaDBArquivo(i).inPosicaoInicial)
            SULibrary.modSULIB.glbSQL &= "," & Val(TabTabelaDBArquivo(i).inQtdadeBytes)
            SULibrary.modSULIB.glbSQL &= "," & CInt(TabTabelaDBArquivo(i).tpCampo)
            SULibrary.modSULIB.glbSQL &= "," & TabTabelaDBArquivo(i).nrCampoIntegracao
            ' dsConteudo is always written as a single space.
            SULibrary.modSULIB.glbSQL &= ",' '"
            SULibrary.modSULIB.glbSQL &= ")"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecutar, SULibrary.modSUSQL.glbPlataforma) Then
                SULibrary.modSUSQL.supRollback()
                Exit Sub
            End If
        Next

        ' This query only decides whether the header row already exists, which selects between
        ' UPDATE and INSERT below.
        SULibrary.modSULIB.glbSQL = "Select * FROM ImportacaoOrigem "
        SULibrary.modSULIB.glbSQL &= " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        SULibrary.modSULIB.glbSQL &= " and CdTabela = 1"

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, SULibrary.modSUSQL.glbPlataforma) Then
            SULibrary.modSUSQL.supRollback()
            Exit Sub
        End If

        ' A row found means the header exists and is updated. EOF means a new header is inserted
        ' with the same columns.
        If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
            SULibrary.modSULIB.glbSQL = "UPDATE ImportacaoOrigem SET "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "dsFormatacao ='" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
            SULibrary.modSULIB.glbSQL &= "nmArquivo ='" & Replace(txtNMArquivoIntegracao.Text, "'", "''") & "', "
            ' The combo's position, not its text, is stored as tpFormatacao, so the order of its
            ' items must stay stable.
            SULibrary.modSULIB.glbSQL &= "tpFormatacao =" & cboTipoFormatacao.ListIndex & ", "
            SULibrary.modSULIB.glbSQL &= "dsSeparadorCampo ='" & modComum.TrataNulo(Replace(txtSeparadorCampo.Text, "'", "''"), "S") & "'" & ", "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "inConsideraCacecalho =" & chkNmCamposPrimeiraLinha.Value & ", "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "dsFormatoData ='" & Replace(cboFormatoDataO.Text, "'", "''") & "', "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "inAnoQuatroDigitos =" & chkAno4Digitos.Value & ", "
            SULibrary.modSULIB.glbSQL &= "dsDelimitadorData='" & modComum.TrataNulo(Replace(txtinDelimitadorData.Text, "'", "''"), "S") & "'"
            SULibrary.modSULIB.glbSQL &= " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
            SULibrary.modSULIB.glbSQL &= " and CdTabela = 1"
        Else
            SULibrary.modSULIB.glbSQL = "INSERT INTO ImportacaoOrigem "
            SULibrary.modSULIB.glbSQL &= "(cdFormatacao, cdTabela, dsFormatacao, nmArquivo, tpFormatacao, dsSeparadorCampo, inConsideraCacecalho, dsFormatoData, inAnoQuatroDigitos, dsDelimitadorData) VALUES ("
            SULibrary.modSULIB.glbSQL &= Val(mskcdFormatacao.Text) & ", "
            SULibrary.modSULIB.glbSQL &= 1 & ", "
            SULibrary.modSULIB.glbSQL &= "'" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
            SULibrary.modSULIB.glbSQL &= "'" & Replace(txtNMArquivoIntegracao.Text, "'", "''") & "', "
            SULibrary.modSULIB.glbSQL &= cboTipoFormatacao.ListIndex & ", "
            SULibrary.modSULIB.glbSQL &= "'" & modComum.TrataNulo(Replace(txtSeparadorCampo.Text, "'", "''"), "S") & "'" & ", "
            SULibrary.modSULIB.glbSQL &= chkNmCamposPrimeiraLinha.Value & ", "
            SULibrary.modSULIB.glbSQL &= "'" & Replace(cboFormatoDataO.Text, "'", "''") & "', "
            SULibrary.modSULIB.glbSQL &= chkAno4Digitos.Value & ", "
            SULibrary.modSULIB.glbSQL &= "'" & modComum.TrataNulo(Replace(txtinDelimitadorData.Text, "'", "''"), "S") & "')"


        End If
        ' The same call runs whichever UPDATE or INSERT was built above.
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecutar, SULibrary.modSUSQL.glbPlataforma) Then
            SULibrary.modSUSQL.supRollback()
            Exit Sub
        End If

        ' The lookup recordset is closed before the commit; the form is cleared only after a
        ' successful commit.
        SULibrary.modSUSQL.glbSnapShot.Close()

        SULibrary.modSUSQL.supCommitTrans()

        SULibrary.modSULIB.supLimpaForm(MyBase.Form)

        Exit Sub

Trata_Erro:

        ' A result of 1 resumes at the statement after the error, and 2 clears the form. Any other
        ' result leaves the form as it is.
        Select Case SULibrary.modSULIB.supVerificaErro(Err)
            Case 1
                Resume Next

            Case 2
                SULibrary.modSULIB.supLimpaForm(MyBase.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Validates the separator and code, opens the report with a three-part title, then prints the
    ''' header lines once and one line per stored field.
    ''' </summary>
    Sub sbbButtonBar_Imprime()
        Dim locLinha As String

        locLinha = ""

        Try

            ' When the first format type is chosen, an empty separator sends the user to tab 0 and
            ' the separator field, with no message shown.
            If cboTipoFormatacao.ListIndex = 0 Then
                If txtSeparadorCampo.Text = "" Then
                    picPrincipal.Tab = 0
                    txtNMArquivoIntegracao.Enabled = True
                    SULibrary.modSULIB.supVoltaCampo(txtSeparadorCampo)
                    Exit Sub
                End If
            End If

            ' A separator containing a single or double quote is refused before the report is
            ' started.
            If InStr(1, txtSeparadorCampo.Text, "'") > 0 Then
                SULibrary.modSULIB.supSMsgBox("Caractere ' não Permitido!", vbOKOnly + vbExclamation)
                Exit Sub
            End If

            If InStr(1, txtSeparadorCampo.Text, """") > 0 Then
                SULibrary.modSULIB.supSMsgBox("Caractere "" não Permitido!", vbOKOnly + vbExclamation)
                Exit Sub
            End If

            If Trim(mskcdFormatacao.Text) = "" Then
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório!", MB_OK + MB_ICONEXCLAMATION)
                SULibrary.modSULIB.supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If

            ' The title combines the company description, a fixed caption and glbDtRef as mm/yyyy,
            ' each part wrapped in <@ and @>. If initialization fails, nothing is printed.
            If Not SULibrary.modSUPRINT.supInicializaRelatorio(179, "<@" & modComum.BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@>" & _
                                    "<@Impressão Layout do Arquivo @>" & _
                                    "<@" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                                              "<@ @>", Nothing) Then
                Exit Sub
            End If

            ' The join has no column link between A and B; both sides are filtered to the same
            ' code and table. Each result row therefore carries the header columns plus one field,
            ' in whatever order the query returns, since there is no ORDER BY.
            SULibrary.modSULIB.glbSQL = "SELECT * "
            SULibrary.modSULIB.glbSQL &= "FROM IMPORTACAOORIGEM A ,IMPORTACAOORIGEMCAMPO B"
            SULibrary.modSULIB.glbSQL &= " Where A.cdFormatacao = " & Val(mskcdFormatacao.Text)
            SULibrary.modSULIB.glbSQL &= " And A.cdtabela = 1"
            SULibrary.modSULIB.glbSQL &= " And B.cdFormatacao = " & Val(mskcdFormatacao.Text)
            SULibrary.modSULIB.glbSQL &= " And B.cdTabela = 1"

            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
                Exit Sub
            End If

            ' The line buffer is 132 spaces wide; supMontaLinha places each text at a start column
            ' with the given width.
            locLinha = Space(132)

            ' The header values are taken from the first row only, because they repeat on every
            ' joined row. When the layout has no field rows, nothing is printed between start and
            ' finish.
            If Not snpWork.EOF Then

                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Descrição do Arquivo: " & snpWork("dsFormatacao").Value, 80, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Nome do Arquivo: " & snpWork("nmArquivo").Value, 80, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Separador de Campo: " & snpWork("dsSeparadorCampo").Value, 80, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Formato da Data: " & snpWork("dsFormatoData").Value, 80, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                ' IIf turns the stored flag into Sim or Não; a zero value prints Não.
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Ano com 4 Dígitos: " & IIf(snpWork("inAnoQuatroDigitos").Value, "Sim", "Não"), 80, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Delimitador da Data: " & snpWork("dsDelimitadorData").Value, 80, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                ' The caption columns start at 1, 5, 39, 45 and 50, matching the positions used
                ' for the data lines below.
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Nr.", 3, "D", 1)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Descrição", 30, "E", 5)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Ini.", 4, "D", 39)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Tam.", 4, "D", 45)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Tipo", 6, "E", 50)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            End If

            Do While Not snpWork.EOF
                ' Format "000" pads the number to three digits, so 7 prints as 007.
                SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpWork("cdCampo").Value, "000", 0, 0), 3, "D", 1)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, snpWork("dsCampo").Value, 30, "E", 5)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpWork("nrColuna").Value, "000", 0, 0), 3, "D", 39)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpWork("nrLargura").Value, "000", 0, 0), 3, "D", 45)

                ' Codes 3, 4 and 7 print as Número, 8 as Data, 10 as Alfa and 12 as Texto. Any
                ' other code leaves the Tipo column unset for that line.
                Select Case snpWork("tpCampo").Value
                    Case 3, 4, 7
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Número", 6, "E", 50)
                    Case 8
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Data", 6, "E", 50)
                    Case 10
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Alfa", 6, "E", 50)
                    Case 12
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Texto", 6, "E", 50)
                End Select

                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                snpWork.MoveNext()
            Loop

            snpWork.Close()

            SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Opens a file selection with BCER00.TXT proposed and a TXT filter. It fills the field from
    ''' cmd.FileName on success and empties it otherwise, then returns focus to the field in both
    ''' cases.
    ''' </summary>
    Sub txtArquivoRetorno_ButtonClick()
        Dim LocFlags As Integer
        Dim LocDefaultExt As String
        Dim LocFileName As String
        Dim LocDialogTitle As String
        Dim LocFilterIndex As Short
        Dim LocFilter As String

        Try

            LocFlags = 2048
            LocDefaultExt = "TXT"
            LocFileName = "BCER00.TXT"
            LocDialogTitle = "Nome do Arquivo de Retorno"
            LocFilterIndex = 1
            LocFilter = "Arquivo de Retorno (*.TXT)"

            If Not Seleciona_Arquivo(LocFlags, LocDefaultExt, LocFileName, LocDialogTitle, LocFilterIndex, LocFilter, 2) Then
                txtArquivoRetorno.Clear()
            Else
                txtArquivoRetorno.Text = cmd.FileName
            End If

            SULibrary.modSULIB.supVoltaCampo(txtArquivoRetorno)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Only an empty field gets a default: glbPathDatabase, the company code padded to four digits,
    ''' then BCER00.txt. A backslash is added only when the path lacks one, so D:\Base and company 7
    ''' give D:\Base\0007\BCER00.txt.
    ''' </summary>
    Public Sub txtArquivoRetorno_Enter()

        Try
            If Trim(txtArquivoRetorno.Text) = "" Then
                If Right(SULibrary.modSULIB.glbPathDatabase, 1) = "\" Then
                    txtArquivoRetorno.Text = SULibrary.modSULIB.glbPathDatabase & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "\BCER00.txt"
                Else
                    txtArquivoRetorno.Text = SULibrary.modSULIB.glbPathDatabase & "\" & VBLibrary.VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "\BCER00.txt"
                End If
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Accepted keys are backspace, tab, period, colon, backslash, digits and ASCII letters.
    ''' Spaces, hyphens and underscores are therefore blocked while typing.
    ''' </summary>
    Public Sub txtArquivoRetorno_KeyPress(ByRef KeyAscii As Short)

        Try

            Select Case KeyAscii
                Case 8, 9, 46
                Case 48 To 57 '0 a 9
                Case 58
                Case 65 To 90 'A a Z
                Case 92 ' \
                Case 97 To 122 'a a z
                Case Else
                    ' Setting KeyAscii to 0 discards the key.
                    KeyAscii = 0
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates the typed path, then splits it into directory and file name, stored in members
    ''' declared outside this method.
    ''' </summary>
    Public Sub txtArquivoRetorno_Leave()

        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtArquivoRetorno) Then Exit Sub

            If Not SULibrary.modSULIB.supCampoPreenchido(txtArquivoRetorno) Then Exit Sub

            ' The comparison ignores case and finds .txt anywhere in the text, not only at the
            ' end.
            If InStr(1, txtArquivoRetorno.Text, ".txt", CompareMethod.Text) <= 0 Then
                SULibrary.modSULIB.supSMsgBox("Extensão do arquivo difere de .TXT", vbOKOnly + vbExclamation)
                SULibrary.modSULIB.supVoltaCampo(txtArquivoRetorno)
                Exit Sub
            End If

            locNmDiretorioRetorno = ""
            locNmArquivoRetorno = ""

            ' The scan runs from the last character backwards, and the first position with a
            ' backslash at or after it is the last backslash. For C:\Dir\ret.txt this stops at 7,
            ' giving directory C:\Dir\ and name ret.txt.
            For locPosicao As Short = VBLibrary.VB6Methods.Len6(txtArquivoRetorno.Text) To 1 Step -1
                If InStr(locPosicao, txtArquivoRetorno.Text, "\", CompareMethod.Text) > 0 Then
                    locNmDiretorioRetorno = Mid(txtArquivoRetorno.Text, 1, InStr(locPosicao, txtArquivoRetorno.Text, "\", CompareMethod.Text))
                    locNmArquivoRetorno = Mid(txtArquivoRetorno.Text, VBLibrary.VB6Methods.Len6(locNmDiretorioRetorno) + 1, VBLibrary.VB6Methods.Len6(txtArquivoRetorno.Text))
                    Exit For
                End If
            Next

            ' Without any backslash, or when the text ends in one, the whole text is used as the
            ' file name.
            If locNmArquivoRetorno = "" Then
                locNmArquivoRetorno = txtArquivoRetorno.Text
            End If

            ' A file name beginning with a period, such as .txt, is rejected and focus returns to
            ' the field.
            If Left(locNmArquivoRetorno, 1) = "." Or Left(locNmArquivoRetorno, 2) = "\." Then

                SULibrary.modSULIB.supSMsgBox("Nome do arquivo inválido.", vbOKOnly + vbExclamation)
                SULibrary.modSULIB.supVoltaCampo(txtArquivoRetorno)
                Exit Sub
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
