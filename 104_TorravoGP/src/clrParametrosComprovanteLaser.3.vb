' Saves and prints a comprovante laser file layout (a formatação of table 1) kept in
' ComprovanteLaserFormato, ComprovanteLaserCampos and ComprovanteLaserCamposDestino. Saving checks
' the code and description and moves code 1 to the next free code. In one transaction it then
' rebuilds the field rows from TabTabelaDBArquivo and updates or inserts the header row. When the
' type and checkbox call for it, it also rebuilds the destination rows from TabArquivoIntegracao
' and writes a column-name line to the destination file. Printing reads the stored layout back,
' and both routines quote text through fncTextoSQL.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VBRUN
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Partial Public Class clrParametrosComprovanteLaser
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Form controls read by the save routine: txtdsFormatacao becomes dsFormatacao, the text of
    ''' cboFormatoDataO becomes dsFormatoData, and txtinDelimitadorData becomes dsDelimitadorData.
    ''' </summary>
    Public WithEvents txtdsFormatacao As SUControls.ISUMask
    Public WithEvents cboFormatoDataO As SUControls.ISUComboBox
    Public WithEvents txtinDelimitadorData As SUControls.ISUMask

    ''' <summary>
    ''' Order matters here: validation, the code 1 remap, the authorization check, and then the
    ''' transaction. Any Exit Sub or exception skips supLimpaForm, so the form is cleared only after
    ''' a full save.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        ' The same recordset variable is reused for each query here, and the Finally block closes
        ' whatever it still holds.
        Dim snpUltimo As VBLibrary.DAORecordset = Nothing
        Dim bAchou As Boolean
        Dim j As Short
        Dim strAux As String = ""
        Try
            Dim strsql As String
            If Trim(mskcdFormatacao.Text) = "" Then
                SULibrary.modSULIB.supSMsgBox("Falta informar o código da formatação!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                SULibrary.modSULIB.supVoltaCampo(mskcdFormatacao)
                Exit Sub
            ElseIf Trim(txtdsFormatacao.Text) = "" Then
                SULibrary.modSULIB.supSMsgBox("Falta informar a descrição da formatação!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                SULibrary.modSULIB.supVoltaCampo(txtdsFormatacao)
                Exit Sub
            Else
                ' Code "1" is compared as exact text. Example: if the highest stored cdFormatacao
                ' for table 1 is 7, glfCodigo becomes 8 and the user is asked to confirm saving as
                ' 8. If no row exists, glfCodigo keeps its earlier value.
                If mskcdFormatacao.Text = "1" Then
                    strsql = "SELECT TOP 1 CdFormatacao FROM ComprovanteLaserFormato WHERE cdTabela = 1 ORDER BY CdFormatacao DESC"
                    If Not SULibrary.modSUSQL.supCreateRecordset(strsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TIPO_RECORDSET_ESCROLAVEL_SOMENTE_LEITURA, SULibrary.modSUSQL.glbPlataforma, snpUltimo) Then
                    End If
                    If Not snpUltimo.EOF Then
                        glfCodigo = snpUltimo!cdFormatacao.Value + 1
                    End If
                    snpUltimo.Close()
                    ' Answering No keeps the code unchanged and returns focus to the description,
                    ' so nothing is written.
                    If SULibrary.modSULIB.supFMsgBox(String.Format("O código 1 - Padrão não pode ser modificado! Será regravado como {0}. Confirma?", glfCodigo), MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.No Then
                        SULibrary.modSULIB.supVoltaCampo(txtdsFormatacao)
                        Exit Sub
                    End If
                    mskcdFormatacao.Text = glfCodigo
                End If
                ' The hourglass is set before the authorization check, and the Finally block
                ' restores the default pointer on every exit.
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                    Exit Sub
                End If
                Try
                    ' Every failed statement from here on rolls back and exits. Any exception also
                    ' rolls back and is rethrown to the outer handler, so no partial layout is
                    ' committed.
                    supBeginTrans()
                    ' The field rows for this code are deleted first and then all reinserted. The
                    ' saved set therefore matches TabTabelaDBArquivo exactly, with no leftovers
                    ' from an older version.
                    strsql = String.Format("DELETE FROM ComprovanteLaserCampos
                        WHERE cdFormatacao = {0}
                            AND CdTabela = 1", Val(mskcdFormatacao.Text))
                    If Not supCreateRecordset(strsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TIPO_RECORDSET_EXECUTA_COMANDO, SULibrary.modSUSQL.glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                    ' The table is walked from index 1 to its upper bound, one row per entry.
                    ' nmCampoTraduzido goes to dsCampo, inPosicaoInicial to nrColuna and
                    ' inQtdadeBytes to nrLargura. dsConteudo is stored as one space and
                    ' sqClassificacao as 0. Val turns non-numeric text into 0, while tpCampo and
                    ' nrCampoIntegracao go in unconverted.
                    For i = 1 To UBound6(TabTabelaDBArquivo, 1)
                        strsql = String.Format("INSERT INTO ComprovanteLaserCampos(
                            cdFormatacao
                            ,cdTabela
                            ,cdCampo
                            ,nmCampo
                            ,dsCampo
                            ,nrColuna
                            ,nrLargura
                            ,tpCampo
                            ,nrCampoIntegracao
                            ,dsConteudo
                            ,dsConteudoInformado
                            ,dsMascara
                            ,sqClassificacao)
                        VALUES (
                            {0}
                            ,1
                            ,{1}
                            ,'{2}'
                            ,'{3}'
                            ,{4}
                            ,{5}
                            ,{6}
                            ,{7}
                            ,' '
                            ,'{8}'
                            ,'{9}'
                            ,0)", Val(mskcdFormatacao.Text),
                         Val(TabTabelaDBArquivo(i).cdCampo),
                         fncTextoSQL(TabTabelaDBArquivo(i).nmCampo),
                         fncTextoSQL(TabTabelaDBArquivo(i).nmCampoTraduzido),
                         Val(TabTabelaDBArquivo(i).inPosicaoInicial),
                         Val(TabTabelaDBArquivo(i).inQtdadeBytes),
                         TabTabelaDBArquivo(i).tpCampo,
                         TabTabelaDBArquivo(i).nrCampoIntegracao,
                         fncTextoSQL(Trim(TabTabelaDBArquivo(i).dsConteudoInformado)),
                         fncTextoSQL(Trim(TabTabelaDBArquivo(i).dsMascara)))
                        If Not supCreateRecordset(strsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TIPO_RECORDSET_EXECUTA_COMANDO, SULibrary.modSUSQL.glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    Next
                    ' An existing header row for this code and table 1 selects UPDATE, and a
                    ' missing one selects INSERT. The header columns are the same in both
                    ' branches.
                    strsql = String.Format("SELECT TOP 1 cdFormatacao
                        FROM ComprovanteLaserFormato
                        WHERE cdFormatacao = {0}
                            AND CdTabela = 1", Val(mskcdFormatacao.Text))
                    If Not supCreateRecordset(strsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TIPO_RECORDSET_ESCROLAVEL_SOMENTE_LEITURA, SULibrary.modSUSQL.glbPlataforma, snpUltimo) Then
                        supRollback()
                        Exit Sub
                    End If
                    If Not snpUltimo.EOF Then
                        strsql = "UPDATE ComprovanteLaserFormato SET "
                        strsql = strsql & String.Format("dsFormatacao = '{0}', ", fncTextoSQL(txtdsFormatacao.Text))
                        strsql = strsql & String.Format("nmArquivo = '{0}', ", fncTextoSQL(txtNMArquivoIntegracao.Text))
                        strsql = strsql & String.Format("nmArquivoDestino = '{0}', ", fncTextoSQL(txtNMArquivoDestino.Text))
                        ' The list position of the combo is stored, so the order of its items
                        ' defines the saved tpFormatacao codes. Position 1 is the type that skips
                        ' the destination step further down.
                        strsql = strsql & String.Format("tpFormatacao = {0}, ", cboTipoFormatacao.ListIndex)
                        strsql = strsql & String.Format("dsSeparadorCampo = '{0}', ", fncTextoSQL(modComum.TrataNulo(txtSeparadorCampo.Text, "S")))
                        strsql = strsql & String.Format("inConsideraCabecalho = {0}, ", Val(chkNmCamposPrimeiraLinha.Value))
                        strsql = strsql & String.Format("dsFormatoData = '{0}', ", fncTextoSQL(cboFormatoDataO.Text))
                        strsql = strsql & String.Format("inAnoQuatroDigitos = {0}, ", Val(chkAno4Digitos.Value))
                        strsql = strsql & String.Format("dsDelimitadorData= '{0}'", fncTextoSQL(modComum.TrataNulo(txtinDelimitadorData.Text, "S")))
                        strsql = strsql & String.Format(" WHERE cdFormatacao = {0}", Val(mskcdFormatacao.Text))
                        strsql = strsql & " AND CdTabela = 1"
                    Else
                        strsql = "INSERT INTO ComprovanteLaserFormato "
                        strsql = strsql & "(cdFormatacao, cdTabela, dsFormatacao, nmArquivo, nmArquivoDestino, tpFormatacao, dsSeparadorCampo, inConsideraCabecalho, dsFormatoData, inAnoQuatroDigitos, dsDelimitadorData) VALUES ("
                        strsql = strsql & String.Format("{0}, ", Val(mskcdFormatacao.Text))
                        strsql = strsql & "1, "
                        strsql = strsql & String.Format("'{0}', ", fncTextoSQL(txtdsFormatacao.Text))
                        strsql = strsql & String.Format("'{0}', ", fncTextoSQL(txtNMArquivoIntegracao.Text))
                        strsql = strsql & String.Format("'{0}', ", fncTextoSQL(txtNMArquivoDestino.Text))
                        strsql = strsql & String.Format("{0}, ", cboTipoFormatacao.ListIndex)
                        strsql = strsql & String.Format("'{0}', ", fncTextoSQL(modComum.TrataNulo(txtSeparadorCampo.Text, "S")))
                        strsql = strsql & String.Format("{0}, ", Val(chkNmCamposPrimeiraLinha.Value))
                        strsql = strsql & String.Format("'{0}', ", fncTextoSQL(cboFormatoDataO.Text))
                        strsql = strsql & String.Format("{0}, ", Val(chkAno4Digitos.Value))
                        strsql = strsql & String.Format("'{0}')", fncTextoSQL(modComum.TrataNulo(txtinDelimitadorData.Text, "S")))
                    End If
                    If Not supCreateRecordset(strsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TIPO_RECORDSET_EXECUTA_COMANDO, SULibrary.modSUSQL.glbPlataforma, snpUltimo) Then
                        supRollback()
                        Exit Sub
                    End If
                    snpUltimo.Close()

                    ' The destination layout and header file are rebuilt only when the type
                    ' position is not 1 and the first-line column names box is checked.
                    If cboTipoFormatacao.ListIndex <> 1 Then
                        If chkNmCamposPrimeiraLinha.Value Then
                            ' A positive file number from an earlier save is closed first, and any
                            ' error from that close is ignored. Otherwise a free number is taken
                            ' from FreeFile6.
                            If glfNumeroArquivoDestino > 0 Then
                                Try
                                    FileClose6(glfNumeroArquivoDestino)
                                Catch
                                End Try
                            Else
                                glfNumeroArquivoDestino = FreeFile6(0)
                            End If
                            Do
                                ' The file is opened in Output mode, so any existing destination
                                ' file is replaced by the single line written below.
                                FileOpen6(glfNumeroArquivoDestino, txtNMArquivoDestino.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                                If Err.Number = 0 Then
                                    Exit Do
                                End If
                                FileClose6(glfNumeroArquivoDestino - 1)
                            Loop
                            ' As with the field rows, the destination rows for this code are
                            ' deleted and then rebuilt.
                            strsql = String.Format("DELETE FROM ComprovanteLaserCamposDestino
                            WHERE cdFormatacao = {0}
                                AND CdTabela = 1", Val(mskcdFormatacao.Text))
                            If Not supCreateRecordset(strsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TIPO_RECORDSET_EXECUTA_COMANDO, SULibrary.modSUSQL.glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If
                            ' The flag stays True while the destination file is open. glfRegistro
                            ' starts empty and collects the column-name line.
                            glbArqErrosAberto = True
                            glfRegistro = ""
                            ' Only integration entries with a non-blank nmcampo2 are used. Each is
                            ' matched to the first TabTabelaDBArquivo entry with the same
                            ' nrCampoIntegracao by numeric value, so "05" matches "5". Entries
                            ' with no match add neither a column name nor a row.
                            For i = 1 To UBound6(TabArquivoIntegracao, 1)
                                If Trim(TabArquivoIntegracao(i).nmcampo2) <> "" Then
                                    bAchou = False
                                    For j = 1 To UBound6(TabTabelaDBArquivo, 1)
                                        If Val(TabTabelaDBArquivo(j).nrCampoIntegracao) = Val(TabArquivoIntegracao(i).nrcampoIntegracao2) Then
                                            bAchou = True
                                            ' A blank mask is stored as a single space.
                                            strAux = If(Trim(TabTabelaDBArquivo(j).dsMascara) = "", Space(1), TabTabelaDBArquivo(j).dsMascara)
                                            Exit For
                                        End If
                                    Next
                                    If bAchou Then
                                        ' The column name is built in glbItemSelect as trimmed
                                        ' upper-case text and passed through RetiraAcentuacao. The
                                        ' same value becomes both nmCampo and dsCampo of the
                                        ' destination row.
                                        glbItemSelect = Trim(UCase(TabArquivoIntegracao(i).nmcampo2))
                                        modROTINASGP.TrocaCaracteres(" ", "_")
                                        glbItemSelect = glbGenericas.RetiraAcentuacao(CStr(glbItemSelect))
                                        ' Each name is followed by the separator, so names A and B
                                        ' with separator ";" give "A;B;".
                                        glfRegistro = glfRegistro & Trim(UCase(CStr(glbItemSelect))) & Trim(txtSeparadorCampo.Text)
                                        strsql = "INSERT INTO ComprovanteLaserCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
                                        strsql = strsql & " values ("
                                        strsql = strsql & String.Format("{0}", Val(mskcdFormatacao.Text))
                                        strsql = strsql & ", 1"
                                        ' cdCampo comes from the matched field entry, nrColuna is
                                        ' the loop position i in TabArquivoIntegracao, and
                                        ' nrLargura is always 0.
                                        strsql = strsql & String.Format(", {0}", Val(TabTabelaDBArquivo(j).cdCampo))
                                        strsql = strsql & String.Format(", '{0}'", fncTextoSQL(Trim(UCase(CStr(glbItemSelect)))))
                                        strsql = strsql & String.Format(", '{0}'", fncTextoSQL(Trim(UCase(CStr(glbItemSelect)))))
                                        strsql = strsql & String.Format(", {0}", i)
                                        strsql = strsql & ", 0"
                                        strsql = strsql & String.Format(", {0}", TabArquivoIntegracao(i).tpcampo2)
                                        strsql = strsql & String.Format(", {0}", Val(TabArquivoIntegracao(i).nrcampoIntegracao2))
                                        strsql = strsql & ", ' '"
                                        strsql = strsql & String.Format(", '{0}'", fncTextoSQL(Trim(TabArquivoIntegracao(i).dsConteudoInformado2)))
                                        strsql = strsql & String.Format(", '{0}'", fncTextoSQL(strAux))
                                        strsql = strsql & ", 0"
                                        strsql = strsql & ")"
                                        If Not supCreateRecordset(strsql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TIPO_RECORDSET_EXECUTA_COMANDO, SULibrary.modSUSQL.glbPlataforma) Then
                                            supRollback()
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            Next
                            ' TiraEnter works through glbParametro, so the line is copied into it
                            ' and read back before the accents are removed.
                            glbParametro = glfRegistro
                            modGPLIB.TiraEnter()
                            glfRegistro = glbParametro
                            glfRegistro = glbGenericas.RetiraAcentuacao(glfRegistro)
                            ' One header line is written and the file is closed, and only then is
                            ' the open flag cleared.
                            FilePrintLine6(glfNumeroArquivoDestino, glfRegistro)
                            FileClose6(glfNumeroArquivoDestino)
                            glbArqErrosAberto = False
                        End If
                    End If
                    ' The commit happens only after every delete, insert and update above has
                    ' succeeded.
                    supCommitTrans()
                Catch t As Exception
                    SULibrary.modSUSQL.supRollback()
                    Throw
                End Try
            End If
            supLimpaForm(MyBase.Form)
        Catch ex As Exception
            ' Errors rethrown from the transaction block and any other exceptions are reported
            ' through supTrataErro using Err.
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            If snpUltimo IsNot Nothing Then
                snpUltimo.Close()
            End If
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Prints the layout of the code in mskcdFormatacao: a block of header values, a column title
    ''' line, and then one line per field in ComprovanteLaserCampos.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim tmpSQL As String = ""
        Try
            If Trim(mskcdFormatacao.Text) = "" Then
                SULibrary.modSULIB.supSMsgBox("Falta informar o código da formatação!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                SULibrary.modSULIB.supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If
            ' The title argument is a chain of <@...@> segments: the company name, the report
            ' title, the reference month as mm/yyyy, and a blank segment. If initialization fails,
            ' the report is finalized and nothing more is printed.
            If Not supInicializaRelatorio(179, "<@" & modComum.BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@Impressão Layout do Arquivo @><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
                supFinalizaRelatorio(Nothing)
                Exit Sub
            End If
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' Both tables are filtered on the same code, so every field row also carries the
            ' header columns, and the header block reads them from the first row. This query does
            ' not filter on cdTabela. With no field rows it returns EOF and only the report shell
            ' is produced.
            If Not SULibrary.modSUSQL.supCreateRecordset(String.Format("SELECT *
                    FROM ComprovanteLaserCampos,ComprovanteLaserFormato
                    WHERE ComprovanteLaserCampos.cdFormatacao = {0}
                        AND ComprovanteLaserFormato.cdFormatacao = {1}
                    ORDER BY nrCampoIntegracao", Val(mskcdFormatacao.Text), Val(mskcdFormatacao.Text)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TIPO_RECORDSET_ESCROLAVEL_SOMENTE_LEITURA, SULibrary.modSUSQL.glbPlataforma, modComum.snpWork) Then
                Exit Sub
            End If
            ' One 132-character buffer is reused for every line. Each supMontaLinha call places
            ' text at a start column with a width, and supImprimeLinha prints the buffer.
            tmpSQL = Space(132)
            If Not snpWork.EOF Then
                supMontaLinha(tmpSQL, "Descrição do Arquivo: " & snpWork!dsFormatacao.Value, 80, "E", 1)
                supImprimeLinha(tmpSQL, "")
                supMontaLinha(tmpSQL, "Nome do Arquivo: " & snpWork!nmArquivo.Value, 80, "E", 1)
                supImprimeLinha(tmpSQL, "")
                supMontaLinha(tmpSQL, "Separador de Campo: " & snpWork!dsSeparadorCampo.Value, 80, "E", 1)
                supImprimeLinha(tmpSQL, "")
                supMontaLinha(tmpSQL, "Formato da Data: " & snpWork!dsFormatoData.Value, 80, "E", 1)
                supImprimeLinha(tmpSQL, "")
                supMontaLinha(tmpSQL, "Ano com 4 Dígitos: " & If(snpWork!inAnoQuatroDigitos.Value, "Sim", "Não"), 80, "E", 1)
                supImprimeLinha(tmpSQL, "")
                supMontaLinha(tmpSQL, "Delimitador da Data: " & snpWork!dsDelimitadorData.Value, 80, "E", 1)
                supImprimeLinha(tmpSQL, "")
                supImprimeLinha(tmpSQL, "")
                ' Column starts are 1, 5, 39, 45 and 50. The value lines below use the same
                ' starts, though the Ini. and Tam. values use width 3 where the titles use 4.
                supMontaLinha(tmpSQL, "Nr.", 3, "D", 1)
                supMontaLinha(tmpSQL, "Descrição", 30, "E", 5)
                supMontaLinha(tmpSQL, "Ini.", 4, "D", 39)
                supMontaLinha(tmpSQL, "Tam.", 4, "D", 45)
                supMontaLinha(tmpSQL, "Tipo", 6, "E", 50)
                supImprimeLinha(tmpSQL, "")
                supImprimeLinha(tmpSQL, "")
            End If
            While Not snpWork.EOF
                ' Numbers are zero-padded to three digits, so a column of 7 prints as "007".
                supMontaLinha(tmpSQL, Format6(snpWork!cdCampo.Value, "000", 0, 0), 3, "D", 1)
                supMontaLinha(tmpSQL, snpWork!dsCampo.Value, 30, "E", 5)
                supMontaLinha(tmpSQL, Format6(snpWork!nrColuna.Value, "000", 0, 0), 3, "D", 39)
                supMontaLinha(tmpSQL, Format6(snpWork!nrLargura.Value, "000", 0, 0), 3, "D", 45)
                ' Codes 3, 4 and 7 print as Número, 8 as Data, 10 as Alfa and 12 as Texto. Any
                ' other code writes nothing into the Tipo column on that line.
                Select Case snpWork!tpCampo.Value
                    Case 3, 4, 7
                        supMontaLinha(tmpSQL, "Número", 6, "E", 50)
                    Case 8
                        supMontaLinha(tmpSQL, "Data", 6, "E", 50)
                    Case 10
                        supMontaLinha(tmpSQL, "Alfa", 6, "E", 50)
                    Case 12
                        supMontaLinha(tmpSQL, "Texto", 6, "E", 50)
                End Select
                supImprimeLinha(tmpSQL, "")
                snpWork.MoveNext()
            End While
            ' The recordset is closed before the report is finalized, and the pointer is reset in
            ' Finally.
            snpWork.Close()
            supFinalizaRelatorio(Nothing)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Converts any value to text and doubles each apostrophe so it fits inside a quoted SQL
    ''' literal. For example, it's becomes it''s.
    ''' </summary>
    Private Shared Function fncTextoSQL(ByVal valor As Object) As String
        Return Replace(Convert.ToString(valor), "'", "''")
    End Function

End Class
