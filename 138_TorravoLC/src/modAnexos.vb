' Keeps file attachments for price research, processes, contracts, addenda and committees in the
' database: each DOCUMENTO_ANEXO row points through FK_ARQUIVO to an ARQUIVO row that holds the
' zipped file bytes in SB_ARQUIVO. A screen shapes a container with
' Inicializa_Estrutura_Container, adds picked files through fugArquivoAdiciona (which uses
' fugArquivoProcura and funEnviaTCE), and later hands old and current containers to GravaAnexos,
' which checks the files on disk, removes dropped attachments, inserts or updates rows, then zips
' each new file with ArquivoCompacta and streams it into the blob with ArquivoBancoDadosGrava. The
' delete routines remove attachment rows first and remove an ARQUIVO row when no other attachment
' still refers to the same stored file. Several methods share the global glbSQL string,
' glbDatabase and the library's global snapshot, so each builds its statement fresh before running
' it. Failures show a translated error box and leave the Boolean result False.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6SpecialMethods
Imports VisualBasic6_Support
Imports SULibrary.modSULIB

Public Module modAnexos

    ''' <summary>
    ''' Defines the column layout that every other method here reads by name, so a container must
    ''' pass through this before fugArquivoAdiciona, GravaAnexos or ExcluiAnexos touch it. DeleteAll
    ''' runs first so the field list is rebuilt on a container that may already have been used. The
    ''' declared types matter: FieldByName(...).AsInteger or AsDate on these names depends on them
    ''' being present.
    ''' </summary>
    Public Function Inicializa_Estrutura_Container(ByVal pAnexo As SULibrary.clsContainer)

        pAnexo.DeleteAll()
        pAnexo.AddField("CD_TIPO_DOCUMENTO", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("DS_TIPO_DOCUMENTO", SULibrary.enuContainerDataType.supCtnTypeString)
        pAnexo.AddField("DS_TIPO_DOCUMENTO_TCE", SULibrary.enuContainerDataType.supCtnTypeString)
        pAnexo.AddField("NR_SEQUENCIA", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("NM_ARQUIVO", SULibrary.enuContainerDataType.supCtnTypeString)
        pAnexo.AddField("DS_EXTENSAO", SULibrary.enuContainerDataType.supCtnTypeString)
        ' Stored as Long and compared in GravaAnexos with FileLen of the source file, so a size
        ' change after attaching is detected before saving.
        pAnexo.AddField("NR_TAMANHO", SULibrary.enuContainerDataType.supCtnTypeLong)
        ' File timestamp taken when the file was picked; GravaAnexos compares it to the disk
        ' timestamp to the second, and it is also part of the name/date/size key used to find an
        ' existing ARQUIVO row.
        pAnexo.AddField("DT_ARQUIVO", SULibrary.enuContainerDataType.supCtnTypeDate)
        ' Declared as a string but written and read through AsDate by fugArquivoAdiciona and
        ' GravaAnexos; it is one of the six fields used to pair old and current rows.
        pAnexo.AddField("DT_INCLUSAO", SULibrary.enuContainerDataType.supCtnTypeString)
        pAnexo.AddField("DS_DOCUMENTO", SULibrary.enuContainerDataType.supCtnTypeString)
        pAnexo.AddField("NM_ARQUIVO_ORIGEM", SULibrary.enuContainerDataType.supCtnTypeString)
        pAnexo.AddField("CD_USUARIO", SULibrary.enuContainerDataType.supCtnTypeInteger)
        ' An empty string marks an attachment that has not been saved yet; GravaAnexos only
        ' re-checks the disk file for rows in that state.
        pAnexo.AddField("DT_GRAVACAO", SULibrary.enuContainerDataType.supCtnTypeString)
        pAnexo.AddField("IN_COMPACTADO", SULibrary.enuContainerDataType.supCtnTypeBoolean)
        pAnexo.AddField("IN_PUBLICA_TB", SULibrary.enuContainerDataType.supCtnTypeInteger)
        ' Zero means the attachment has no DOCUMENTO_ANEXO row yet and must be inserted; a
        ' positive value makes GravaAnexos run an UPDATE on that PKID instead.
        pAnexo.AddField("PKID_Documento", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("DS_FASE", SULibrary.enuContainerDataType.supCtnTypeString)
        pAnexo.AddField("DS_FASE_TCE", SULibrary.enuContainerDataType.supCtnTypeString)
        pAnexo.AddField("nrPesquisa", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("dtAnoPesquisa", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("dtAnoProcesso", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("nrProcesso", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("nrContrato", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("tpContrato", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("ugContrato", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("dtAnoContrato", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("nrTermoAditivo", SULibrary.enuContainerDataType.supCtnTypeInteger)
        ' Phase code that decides which key columns GravaAnexos fills: 1 research, 2 process, 3
        ' contract, 4 addendum, any other value a committee attachment.
        pAnexo.AddField("CD_FASE", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("FK_MEMBRO_COMISSAO", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("FK_Comissao", SULibrary.enuContainerDataType.supCtnTypeInteger)
        ' Compared with enuAnexadoDesanexado.Remover in ExcluiAnexos to pick the rows the user
        ' marked for removal; fugArquivoAdiciona sets it to Adicionar.
        pAnexo.AddField("ASSINALADO", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("CD_FORNECEDOR", SULibrary.enuContainerDataType.supCtnTypeInteger)
        ' Value 1 means the attachment is marked to be sent; funEnviaTCE and funValidaEnvioTCE
        ' count rows with this value for the same key.
        pAnexo.AddField("FL_ENVIAR_TCE", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("FK_TIPO_EVENTO_TCE", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("FK_EVENTO", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("DS_EVENTO", SULibrary.enuContainerDataType.supCtnTypeString)
        pAnexo.AddField("CD_TIPO_DOCUMENTO_ANEXO_TCE", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("ID_MEDICAO_CONTRATO", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("IN_ATIVO", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("STATUS", SULibrary.enuContainerDataType.supCtnTypeInteger)
        pAnexo.AddField("ID_DOCUMENTODIGITAL", SULibrary.enuContainerDataType.supCtnTypeInteger)
    End Function

#Region " ExcluiAnexos_ExclusaoInstrumentoContratual "

    ''' <summary>
    ''' Removes every attachment of one contract instrument, and of one addendum when
    ''' pnrTermoAditivo is not zero. For each matching row it removes the digital-document records,
    ''' then the DOCUMENTO_ANEXO row, then the ARQUIVO row if no other attachment points to it.
    ''' Returns True when the loop finishes; any failed query shows the error box and returns False,
    ''' possibly after some rows were already removed.
    ''' </summary>
    Public Function ExcluiAnexos_ExclusaoInstrumentoContratual(ByVal pdtAnoProcesso As Short, ByVal pNrProcesso As Integer, ByVal pDtAnoContrato As Short, pNrContrato As Integer, ByVal ptpInstrumentoContratual As Short, pCdUG_Contrato As Short, Optional ByVal pnrTermoAditivo As Integer = 0) As Boolean

        On Error GoTo LERRO

        Dim oCtnDocumentoANEXO As New SULibrary.clsContainer
        Dim ctnArquivosPorDocumento As New SULibrary.clsContainer

        ' The query returns both keys per attachment so the loop can delete the attachment row by
        ' its PKID and then test the file it pointed to.
        Dim lSQL As String = "    SELECT D.PKID AS PKID_DOCUMENTO"

        ' Set first so that any jump to LERRO leaves the function returning False.
        ExcluiAnexos_ExclusaoInstrumentoContratual = False

        lSQL = lSQL & ", A.PKID AS PKID_ARQUIVO"
        lSQL = lSQL & " FROM DOCUMENTO_ANEXO D"
        lSQL = lSQL & " INNER JOIN ARQUIVO A ON D.FK_ARQUIVO = A.PKID"
        lSQL = lSQL & " WHERE D.DT_ANO_PROCESSO = " & pdtAnoProcesso
        lSQL = lSQL & " AND NR_PROCESSO = " & pNrProcesso
        lSQL = lSQL & " AND D.TP_INSTRUMENTO_CONTRATUAL = " & ptpInstrumentoContratual
        lSQL = lSQL & " AND D.CD_UG_INSTRUMENTO_CONTRATUAL = " & pCdUG_Contrato
        lSQL = lSQL & " AND D.DT_ANO_INSTRUMENTO_CONTRATUAL = " & pDtAnoContrato
        lSQL = lSQL & " AND D.NR_INSTRUMENTO_CONTRATUAL = " & pNrContrato

        ' Zero leaves the addendum out of the filter, so with pNrContrato = 10 and pnrTermoAditivo
        ' = 0 the rows of the contract and of all its addenda are returned; with pnrTermoAditivo =
        ' 2 only addendum 2 is.
        If pnrTermoAditivo <> 0 Then
            lSQL = lSQL & " AND D.NR_TERMO_ADITIVO = " & pnrTermoAditivo
        End If

        ' A failed load is treated like a database error and goes to the error box.
        If ctnArquivosPorDocumento.LoadFromSQL(lSQL) = False Then
            GoTo LERRO
        End If

        Do While ctnArquivosPorDocumento.EOF = False

            ' Digital-document records keyed by the attachment PKID are removed before the
            ' attachment row itself.
            clsDocumentoDigitalRepository.ExcluirPorDocumento(ctnArquivosPorDocumento.FieldByName("PKID_DOCUMENTO").AsInteger)

            'Primeiro exclui o registro do documento anexo
            lSQL = "DELETE DOCUMENTO_ANEXO"
            ' Deleted by primary key, one attachment at a time, so the following check sees the
            ' table without this row.
            lSQL = lSQL & " WHERE PKID = " & ctnArquivosPorDocumento.FieldByName("PKID_DOCUMENTO").AsInteger
            If Not SULibrary.modSUSQL.supCreateRecordset(lSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supExecucao, SULibrary.modSUSQL.glbPlataforma) Then
                GoTo LERRO
            End If
            lSQL = Nothing

            'Depois o arquivo
            lSQL = "SELECT PKID, FK_ARQUIVO "
            lSQL = lSQL & " FROM DOCUMENTO_ANEXO"
            ' Looks for other attachment rows sharing the same stored file; the NOT PKID filter
            ' also leaves out the row just deleted.
            lSQL = lSQL & " WHERE FK_ARQUIVO = " & ctnArquivosPorDocumento.FieldByName("PKID_ARQUIVO").AsInteger
            lSQL = lSQL & " AND NOT PKID = " & ctnArquivosPorDocumento.FieldByName("PKID_DOCUMENTO").AsInteger

            'Se o arquivos nao esta sendo utilizado
            If oCtnDocumentoANEXO.LoadFromSQL(lSQL) = False Then
                GoTo LERRO
            End If

            ' Example: attachments 5 and 6 of this contract both point to file 40. Handling 5
            ' finds row 6 still referring to 40, so the file stays; handling 6 finds nothing left,
            ' so ARQUIVO 40 is deleted. A file also used by another contract is never removed
            ' here.
            If oCtnDocumentoANEXO.Count = 0 Then

                lSQL = "DELETE ARQUIVO WHERE PKID = " & ctnArquivosPorDocumento.FieldByName("PKID_ARQUIVO").AsInteger

                If Not SULibrary.modSUSQL.supCreateRecordset(lSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supExecucao, SULibrary.modSUSQL.glbPlataforma) Then
                    GoTo LERRO
                End If

            End If

            ' Advances the outer result set, which was loaded before any deletion, so deleting
            ' rows does not disturb the iteration.
            ctnArquivosPorDocumento.MoveNext()

        Loop

        ' Leaves before LERRO so a successful run shows no message.
        Return True

' Reached both from runtime errors and from failed queries; the result stays False from its
' initial assignment.
LERRO:

        SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)

    End Function

#End Region

#Region " Public Function ExcluiAnexos_ExclusaoProcesso"
    ''' <summary>
    ''' Removes the attachments of a price research (EhRequisicao True) or of a process (False) in
    ''' one DELETE, keyed by year and number. The file test is done on the first attachment row read
    ''' from the snapshot, before the DELETE runs. Returns True when there was nothing to remove or
    ''' all statements succeeded.
    ''' </summary>
    Public Function ExcluiAnexos_ExclusaoProcesso(ByVal EhRequisicao As Boolean, ByVal pDtAno As Short, ByVal pNumero As Integer) As Boolean

        Dim rsOutrosAnexos As VBLibrary.DAORecordset = Nothing
        Dim rsDocumentoAnexo As VBLibrary.DAORecordset = Nothing
        Dim lSQL As String = ""

        Try

            ExcluiAnexos_ExclusaoProcesso = False

            lSQL = "SELECT PKID, FK_ARQUIVO "

            lSQL = lSQL & " FROM DOCUMENTO_ANEXO"

            If EhRequisicao Then
                lSQL = lSQL & " WHERE DT_ANO_PESQUISA = " & pDtAno
                lSQL = lSQL & " AND NR_PESQUISA = " & pNumero
            Else
                lSQL = lSQL & " WHERE DT_ANO_PROCESSO = " & pDtAno
                lSQL = lSQL & " AND NR_PROCESSO = " & pNumero
                ' Process attachments are stored with DT_ANO_PESQUISA = 0; this keeps research
                ' attachments that also carry the process numbers out of the process deletion.
                lSQL = lSQL & " AND DT_ANO_PESQUISA = 0 "
            End If

            ' Snapshot descriptor gives a read-only result; a failed query jumps to LERRO after
            ' the Try and returns False without a message.
            If Not SULibrary.modSUSQL.supCreateRecordset(lSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supSnapShotDescriptor, SULibrary.modSUSQL.glbPlataforma, rsDocumentoAnexo) Then
                GoTo LERRO
            End If

            ' With no rows there is nothing to delete and the function still reports success.
            If Not rsDocumentoAnexo.EOF Then

                lSQL = "SELECT PKID, FK_ARQUIVO "

                lSQL = lSQL & " FROM DOCUMENTO_ANEXO"
                ' Other rows pointing to the same stored file are fetched before the DELETE below,
                ' since the query needs the attachment rows to still exist.
                lSQL = lSQL & " WHERE FK_ARQUIVO = " & rsDocumentoAnexo("FK_ARQUIVO").Value
                lSQL = lSQL & " AND NOT PKID = " & rsDocumentoAnexo("PKID").Value

                If Not SULibrary.modSUSQL.supCreateRecordset(lSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supSnapShotDescriptor, SULibrary.modSUSQL.glbPlataforma, rsOutrosAnexos) Then
                    GoTo LERRO
                End If

                lSQL = "DELETE DOCUMENTO_ANEXO"

                If EhRequisicao Then
                    lSQL = lSQL & " WHERE DT_ANO_PESQUISA = " & pDtAno
                    lSQL = lSQL & " AND NR_PESQUISA = " & pNumero
                Else
                    lSQL = lSQL & " WHERE DT_ANO_PROCESSO = " & pDtAno
                    lSQL = lSQL & " AND NR_PROCESSO = " & pNumero
                    lSQL = lSQL & " AND DT_ANO_PESQUISA = 0 "
                End If

                ' Same WHERE as the first SELECT, so every attachment of the research or process
                ' is removed in one statement.
                If Not SULibrary.modSUSQL.supCreateRecordset(lSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supExecucao, SULibrary.modSUSQL.glbPlataforma) Then
                    GoTo LERRO
                End If

                ' An empty result means no other attachment row used the file, so the ARQUIVO row
                ' read from the first attachment is removed too.
                If rsOutrosAnexos.RecordCount = 0 Then

                    lSQL = "DELETE ARQUIVO WHERE PKID = " & rsDocumentoAnexo("FK_ARQUIVO").Value

                    If Not SULibrary.modSUSQL.supCreateRecordset(lSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supExecucao, SULibrary.modSUSQL.glbPlataforma) Then
                        GoTo LERRO
                    End If

                End If

                rsOutrosAnexos.Close()

            End If

            ' Closed on the success path only; a jump to LERRO leaves the recordsets as they are.
            rsDocumentoAnexo.Close()

            ExcluiAnexos_ExclusaoProcesso = True

            Exit Function

        Catch exc As Exception
            ' Runtime errors inside the Try land here, show the translated error and return False
            ' because the True assignment was not reached.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)
        End Try
' Target of the GoTo statements for failed queries; it only ends the function with the result
' still False.
LERRO:

    End Function
#End Region

#Region " Public Function GravaAnexos"
    ''' <summary>
    ''' Saves the attachment container in three passes: first it checks that every unsaved file
    ''' still matches what was picked, then it removes rows present in parOldAnexos but no longer in
    ''' parAnexos, then it inserts or updates rows and streams each new file into ARQUIVO. Only
    ''' after all three passes, and only for RS, it may update the fiscal remittance and return its
    ''' message through parMsgLicitaconAtualizaRemessa. No database change happens if the first pass
    ''' fails; later failures can leave earlier rows written.
    ''' </summary>
    Public Function GravaAnexos(ByVal parOldAnexos As SULibrary.clsContainer, _
                                ByVal parAnexos As SULibrary.clsContainer, _
                                ByVal parDiretorioTEMP As String, _
                                ByVal parMenu As Object, _
                                Optional ByVal parOrigemChamada As enuOrigemChamada = enuOrigemChamada.FiltroProcesso, _
                                Optional ByVal parFK_Comissao As Short = 0, _
                                Optional ByVal parFK_MEMBRO_COMISSAO As Short = 0, _
                                Optional ByRef parMsgLicitaconAtualizaRemessa As String = "") As Boolean


        ' Old-style error handling: any runtime error in the body jumps to LERRO, which shows the
        ' message and returns False.
        On Error GoTo LERRO

        Dim lNmArquivoOrigem As String = ""
        Dim DtArquivo As Date
        Dim nrTamanho As Object = Nothing
        Dim DsExtensao As Object = Nothing
        Dim dados_ArquivoZipado As String = ""
        Dim oProcessoLicitatorio As New clsProcessoLicitatorio

        Dim searchOK As Boolean
        Dim posExtensao As Short
        Dim MsgErro As String
        ' Loaded only when the remittance update is for a contract or addendum phase.
        Dim clsContrato As New clsContrato     'T53200
        Dim clsLicitarcon As clsLicitaconRemessaDAO
        Dim bolEnviaTCE As Boolean = False
        Dim UsuarioLog As String = ""
        Dim bolArquivoInserido As Boolean
        Dim rsArquivoInserido As VBLibrary.DAORecordset = Nothing

        ' Every early Exit Function below therefore reports failure.
        GravaAnexos = False

        ' The hourglass is set back to default on the validation, remittance and LFIM exits.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' First pass: validation only, nothing is written, so a divergent file stops the save
        ' before the database is touched.
        parAnexos.MoveFirst()

        Do While parAnexos.EOF = False

            ' Rows already saved have a DT_GRAVACAO value and are skipped, because their bytes are
            ' already in the database and the source file is no longer needed.
            If parAnexos.FieldByName("NM_ARQUIVO").AsString <> "" And parAnexos.FieldByName("DT_GRAVACAO").AsString = "" Then

                'Verifica se o arquivo anexado sofreu alteracoes apos o anexo
                lNmArquivoOrigem = parAnexos.FieldByName("NM_ARQUIVO_ORIGEM").AsString
                ' Dir6 returns an empty string when the path does not exist, for example when the
                ' file was moved after being attached.
                If Dir6(lNmArquivoOrigem) = "" Then
                    SULibrary.modSULIB.supSMsgBox("Arquivo " & lNmArquivoOrigem & " não encontrado!" & vbCr & "Reanexe e tente gravar novamente.", SULibrary.enuMsgBoxButtons.supExclamation + SULibrary.enuMsgBoxButtons.supOKOnly)
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Function
                End If

                ' Reads the current timestamp and length of the source file to compare with the
                ' values stored when it was picked.
                DtArquivo = FileDateTime6(lNmArquivoOrigem)
                nrTamanho = FileLen(lNmArquivoOrigem)

                ' Scans back from the last character to the last dot. Example:
                ' "C:\docs\ata.final.pdf" has 21 characters, the scan stops at position 18 and the
                ' extension becomes "pdf". Without a dot the extension is empty.
                If InStr(lNmArquivoOrigem, ".") > 0 Then
                    posExtensao = Len6(lNmArquivoOrigem)
                    Do While posExtensao >= 0
                        If Mid(lNmArquivoOrigem, posExtensao, 1) = "." Then
                            Exit Do
                        End If
                        posExtensao = posExtensao - 1
                    Loop
                    DsExtensao = Mid(lNmArquivoOrigem, posExtensao + 1)
                Else
                    DsExtensao = ""
                End If

                ' DateDiff in seconds ignores differences below one second; any change of
                ' timestamp, size or extension means the file was edited or replaced after it was
                ' attached.
                If DateDiff("s", parAnexos.FieldByName("DT_ARQUIVO").AsDate, DtArquivo) <> 0 Or _
                   parAnexos.FieldByName("NR_TAMANHO").AsInteger <> nrTamanho Or _
                   parAnexos.FieldByName("DS_EXTENSAO").AsString <> DsExtensao Then

                    ' Builds a stored versus current comparison of the three values for diagnosis.
                    MsgErro = "Data: " & parAnexos.FieldByName("DT_ARQUIVO").AsDate & " - " & DtArquivo
                    MsgErro = MsgErro & vbCrLf & " Tamanho: " & parAnexos.FieldByName("NR_TAMANHO").AsInteger & " - " & nrTamanho
                    MsgErro = MsgErro & vbCrLf & " Extensão: " & parAnexos.FieldByName("DS_EXTENSAO").AsString & " - " & DsExtensao

                    ' Writes the comparison to Anexo.txt in the application folder, replacing
                    ' earlier content because of OpenMode.Output; the If avoids a doubled
                    ' backslash when App6.Path already ends in one, as for a drive root.
                    FileOpen6(1, App6.Path & If(Right(App6.Path, 1) = "\", "", "\") & "Anexo.txt", OpenMode.Output)
                    FilePrintLine6(1, MsgErro)
                    FileClose6(1)

                    ' The message points to the Windows time format because the stored and current
                    ' timestamps are compared after passing through date formatting.
                    MsgErro = "O Arquivo " & lNmArquivoOrigem & " está divergente do anexado." & vbCr & "Reanexe e tente gravar novamente."
                    MsgErro = MsgErro & vbCr & vbCr
                    MsgErro = MsgErro & "Importante:" & vbCr
                    MsgErro = MsgErro & "A configuração regional do Windows pode interferir nesta verificação. O formato da Hora por extenso deve ser HH:MM:SS."
                    MsgErro = MsgErro & vbCr & vbCr
                    MsgErro = MsgErro & "Acesse no Windows: Painel de Controle \ Região \ Formatos"
                    SULibrary.modSULIB.supSMsgBox(MsgErro, SULibrary.enuMsgBoxButtons.supExclamation + SULibrary.enuMsgBoxButtons.supOKOnly)

                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    ' Leaves with False before the removal and insert passes run, so the database
                    ' is unchanged.
                    Exit Function

                End If

            End If

            parAnexos.MoveNext()

        Loop

        'Exclui arquivos retirados
        If parOldAnexos IsNot Nothing Then

            ' Second pass: each old row is looked up in the current container by six fields. A
            ' match copies its PKID so the third pass updates it; no match means the user removed
            ' it, so its attachment row is deleted and the stored file too when nothing else uses
            ' it.
            parOldAnexos.MoveFirst()

            Do While parOldAnexos.EOF = False

                ' Reset per old row so a match for one row does not carry over to the next.
                searchOK = False

                parAnexos.MoveFirst()

                Do While parAnexos.EOF = False

                    ' All six must be equal; a file removed and attached again gets a new
                    ' DT_INCLUSAO, so it counts as a removal plus a new attachment.
                    If parOldAnexos.FieldByName("NM_ARQUIVO").Value = parAnexos.FieldByName("NM_ARQUIVO").Value And _
                       parOldAnexos.FieldByName("DS_EXTENSAO").Value = parAnexos.FieldByName("DS_EXTENSAO").Value And _
                       parOldAnexos.FieldByName("NR_TAMANHO").Value = parAnexos.FieldByName("NR_TAMANHO").Value And _
                       parOldAnexos.FieldByName("NR_SEQUENCIA").Value = parAnexos.FieldByName("NR_SEQUENCIA").Value And _
                       parOldAnexos.FieldByName("DT_ARQUIVO").Value = parAnexos.FieldByName("DT_ARQUIVO").Value And _
                       parOldAnexos.FieldByName("DT_INCLUSAO").Value = parAnexos.FieldByName("DT_INCLUSAO").Value Then

                        searchOK = True

                        ' Leaving the loop keeps parAnexos positioned on the matching row, which
                        ' the PKID copy below depends on.
                        Exit Do

                    End If

                    parAnexos.MoveNext()

                Loop

                If searchOK Then

                    ' Writes the key onto the current row so the third pass takes the UPDATE
                    ' branch and does not insert a duplicate.
                    parAnexos.FieldByName("PKID_Documento").AsInteger = parOldAnexos.FieldByName("PKID_Documento").AsInteger

                Else

                    ' The attachment row goes first so subAnexoUtilizado no longer counts it when
                    ' deciding about the file.
                    If ExcluiDocumentoAnexo(parOldAnexos.FieldByName("PKID_Documento").AsInteger) Then
                        ' The file is identified by extension, date, size and name, not by PKID,
                        ' so the test covers every attachment whose file has those attributes.
                        If Not subAnexoUtilizado(parOldAnexos.FieldByName("DS_EXTENSAO").AsString, _
                                                 parOldAnexos.FieldByName("DT_ARQUIVO").AsDate, _
                                                 parOldAnexos.FieldByName("NR_TAMANHO").AsInteger, _
                                                 parOldAnexos.FieldByName("NM_ARQUIVO").AsString) Then

                            If Not ExcluiArquivo(parOldAnexos.FieldByName("DS_EXTENSAO").AsString, _
                                                 parOldAnexos.FieldByName("DT_ARQUIVO").AsDate, _
                                                 parOldAnexos.FieldByName("NR_TAMANHO").AsInteger, _
                                                 parOldAnexos.FieldByName("NM_ARQUIVO").AsString) Then
                                GoTo LERRO
                            End If
                        End If
                    Else
                        GoTo LERRO
                    End If

                End If

                parOldAnexos.MoveNext()

            Loop

        End If

        ' Third pass: writes each row that has a file name, either updating an existing attachment
        ' or inserting a new one with its file content.
        parAnexos.MoveFirst()

        Do While parAnexos.EOF = False
            'Grava/Atualiza registros
            If parAnexos.FieldByName("NM_ARQUIVO").AsString <> "" Then

                ' Existing attachments only get their editable columns updated; their stored bytes
                ' are not rewritten.
                If parAnexos.FieldByName("PKID_Documento").AsInteger > 0 Then
                    'Deve alterar a descricao, pois esse campo pode nunca ter sido gravado e neste caso pode ter sido alterado.
                    glbSQL = " UPDATE DOCUMENTO_ANEXO "
                    ' Text values are wrapped in double quotes and supDuplicaAspas doubles any
                    ' embedded quote, so ata "final" becomes "ata ""final""".
                    glbSQL = glbSQL & " SET DS_DOCUMENTO = """ & SULibrary.modSULIB.supDuplicaAspas(parAnexos.FieldByName("DS_DOCUMENTO").AsString) & """"
                    ' A type code of 0 is written as null; otherwise the code is translated to the
                    ' TIPO_DOCUMENTO_ANEXO key, which is 0 when the code has no match.
                    glbSQL = glbSQL & " , FK_TIPO_DOCUMENTO = " & If(parAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger > 0, subRetornaFKTipoDocumento(parAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger), "null")
                    glbSQL = glbSQL & " , IN_PUBLICA_TB = " & parAnexos.FieldByName("IN_PUBLICA_TB").AsInteger 'RQ18946
                    glbSQL = glbSQL & " , CD_FORNECEDOR = " & parAnexos.FieldByName("CD_FORNECEDOR").AsInteger
                    glbSQL = glbSQL & " , FL_ENVIAR_TCE = " & parAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger
                    ' Event 0 means no event and is stored as NULL rather than 0.
                    glbSQL = glbSQL & " , FK_EVENTO = " & If(parAnexos.FieldByName("FK_EVENTO").AsInteger = 0, "NULL", parAnexos.FieldByName("FK_EVENTO").AsInteger)
                    glbSQL = glbSQL & "   WHERE PKID = " & parAnexos.FieldByName("PKID_Documento").AsInteger
                    If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supExecucao, SULibrary.modSUSQL.glbPlataforma) Then
                        GoTo LERRO
                    End If

                Else

                    ' A new row without a phase code is not inserted, because the key layout and
                    ' the file lookup below both depend on the phase.
                    If parAnexos.FieldByName("CD_FASE").AsInteger <> 0 Then

                        ' Both flags are reset per row so a file inserted for the previous
                        ' attachment is not reused for this one.
                        searchOK = False
                        bolArquivoInserido = False

                        ' The same file, by name, date and size, is stored once; when it already
                        ' exists the new attachment reuses that ARQUIVO row and no new row is
                        ' inserted.
                        If subAnexoJaCadastrado(parAnexos.FieldByName("NR_TAMANHO").AsInteger, parAnexos.FieldByName("DT_ARQUIVO").AsDate, parAnexos.FieldByName("NM_ARQUIVO").AsString) = False Then

                            glbSQL = " INSERT INTO ARQUIVO "
                            glbSQL = glbSQL & "           (SB_ARQUIVO "
                            glbSQL = glbSQL & "           ,NM_ARQUIVO "
                            glbSQL = glbSQL & "           ,DS_EXTENSAO "
                            glbSQL = glbSQL & "           ,NM_ARQUIVO_ORIGEM "
                            glbSQL = glbSQL & "           ,IN_COMPACTADO "
                            glbSQL = glbSQL & "           ,DT_ARQUIVO  "
                            glbSQL = glbSQL & "           ,NR_TAMANHO) "
                            ' The blob is inserted as NULL and filled afterwards by
                            ' ArquivoBancoDadosGrava in chunks.
                            glbSQL = glbSQL & " VALUES (NULL "
                            glbSQL = glbSQL & "      ,  """ & SULibrary.modSULIB.supDuplicaAspas(parAnexos.FieldByName("NM_ARQUIVO").AsString) & """"
                            glbSQL = glbSQL & "      ,  """ & SULibrary.modSULIB.supDuplicaAspas(parAnexos.FieldByName("DS_EXTENSAO").AsString) & """"
                            glbSQL = glbSQL & "      ,  """ & SULibrary.modSULIB.supDuplicaAspas(parAnexos.FieldByName("NM_ARQUIVO_ORIGEM").AsString) & """"
                            glbSQL = glbSQL & "      ,  " & parAnexos.FieldByName("IN_COMPACTADO").AsInteger
                            ' Dates are written as #month/day/year hour:minute:second# literals,
                            ' the same layout the lookup queries use to find this row again.
                            glbSQL = glbSQL & "      , #" & Format6(parAnexos.FieldByName("DT_ARQUIVO").AsDate, "mm/dd/yyyy hh:mm:ss") & "#"
                            glbSQL = glbSQL & "      ,  " & parAnexos.FieldByName("NR_TAMANHO").AsInteger & ")"

                            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supExecucao, SULibrary.modSUSQL.glbPlataforma) Then
                                GoTo LERRO
                            End If

                            ' Must run right after the INSERT on the same connection, since
                            ' @@IDENTITY returns the last identity generated there.
                            glbSQL = " SELECT @@IDENTITY PKID "
                            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supSnapShotDescriptor, SULibrary.modSUSQL.glbPlataforma, rsArquivoInserido) Then
                                GoTo LERRO
                            End If

                            bolArquivoInserido = True
                        End If

                        ' The attachment row is inserted here for every new row with a phase,
                        ' whether its file was just inserted or already existed.
                        If searchOK = False Then
                            glbSQL = " INSERT INTO DOCUMENTO_ANEXO "
                            glbSQL = glbSQL & " ( CD_USUARIO "
                            glbSQL = glbSQL & " , DT_ANO_PESQUISA "
                            glbSQL = glbSQL & " , NR_PESQUISA "
                            glbSQL = glbSQL & " , DT_ANO_PROCESSO "
                            glbSQL = glbSQL & " , NR_PROCESSO "
                            glbSQL = glbSQL & " , TP_INSTRUMENTO_CONTRATUAL "
                            glbSQL = glbSQL & " , CD_UG_INSTRUMENTO_CONTRATUAL "
                            glbSQL = glbSQL & " , DT_ANO_INSTRUMENTO_CONTRATUAL "
                            glbSQL = glbSQL & " , NR_INSTRUMENTO_CONTRATUAL "
                            glbSQL = glbSQL & " , NR_TERMO_ADITIVO "
                            glbSQL = glbSQL & " , FK_MEMBRO_COMISSAO "
                            glbSQL = glbSQL & " , FK_COMISSAO "
                            glbSQL = glbSQL & " , CD_FASE "
                            glbSQL = glbSQL & " , ID_MEDICAO_CONTRATO "
                            glbSQL = glbSQL & " , NR_SEQUENCIA "
                            glbSQL = glbSQL & " , DS_DOCUMENTO "
                            glbSQL = glbSQL & " , DT_INCLUSAO "
                            glbSQL = glbSQL & " , DT_GRAVACAO "
                            glbSQL = glbSQL & " , IN_PUBLICA_TB "
                            glbSQL = glbSQL & " , FK_ARQUIVO "
                            glbSQL = glbSQL & " , FK_TIPO_DOCUMENTO "
                            glbSQL = glbSQL & " , CD_FORNECEDOR "
                            glbSQL = glbSQL & " , FL_ENVIAR_TCE "
                            glbSQL = glbSQL & " , FK_EVENTO "
                            glbSQL = glbSQL & "  ) "
                            glbSQL = glbSQL & " VALUES "
                            ' The value list starts with the current user; the Select Case below
                            ' must add exactly thirteen values in column order, from
                            ' DT_ANO_PESQUISA through ID_MEDICAO_CONTRATO.
                            glbSQL = glbSQL & " (" & glbCdUsuario

                            ' Each phase fills only its own keys and writes 0 in the others, so
                            ' the later filters such as NR_PESQUISA = 0 or NR_TERMO_ADITIVO = 0
                            ' can tell research, process, contract and addendum attachments apart.
                            Select Case parAnexos.FieldByName("CD_FASE").AsInteger

                                ' Research attachments carry both the research and the process
                                ' numbers; contract columns stay 0 and committee and measurement
                                ' columns null.
                                Case 1 'Pesquisa de Preço
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("dtAnoPesquisa").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("nrPesquisa").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("dtAnoProcesso").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("nrProcesso").AsInteger
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , Null"
                                    glbSQL = glbSQL & " , Null"
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("CD_FASE").AsInteger
                                    glbSQL = glbSQL & " , Null"

                                ' Process attachments leave research and contract columns at 0,
                                ' which fugAnexoUtilizado and the blob lookup rely on.
                                Case 2 'Processo 
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("dtAnoProcesso").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("nrProcesso").AsInteger
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , Null"
                                    glbSQL = glbSQL & " , Null"
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("CD_FASE").AsInteger
                                    glbSQL = glbSQL & " , Null"

                                ' Contract attachments carry process and contract keys with
                                ' addendum 0 and may reference a contract measurement.
                                Case 3 'Contrato
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("dtAnoProcesso").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("nrProcesso").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("tpContrato").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("ugContrato").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("dtAnoContrato").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("nrContrato").AsInteger
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , Null"
                                    glbSQL = glbSQL & " , Null"
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("CD_FASE").AsInteger
                                    ' The measurement id goes through fugAjustaCampoSQL with its
                                    ' integer type so the value is formatted for SQL.
                                    glbSQL = glbSQL & " , " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(parAnexos.FieldByName("ID_MEDICAO_CONTRATO").AsInteger), SULibrary.enuContainerDataType.supCtnTypeInteger, True)

                                ' Same as a contract but with the addendum number filled in.
                                Case 4 'TermoAditivo e Apostilamento
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("dtAnoProcesso").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("nrProcesso").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("tpContrato").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("ugContrato").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("dtAnoContrato").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("nrContrato").AsInteger
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("nrTermoAditivo").AsInteger
                                    glbSQL = glbSQL & " , Null"
                                    glbSQL = glbSQL & " , Null"
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("CD_FASE").AsInteger
                                    glbSQL = glbSQL & " , " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(parAnexos.FieldByName("ID_MEDICAO_CONTRATO").AsInteger), SULibrary.enuContainerDataType.supCtnTypeInteger, True)

                                ' Committee attachments: all nine process and contract keys are 0,
                                ' the member is null when parFK_MEMBRO_COMISSAO is 0 and the
                                ' committee comes from the parameter, not from the row.
                                Case Else
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , 0"
                                    glbSQL = glbSQL & " , " & If(parFK_MEMBRO_COMISSAO = 0, "null", parFK_MEMBRO_COMISSAO)
                                    glbSQL = glbSQL & " , " & parFK_Comissao
                                    glbSQL = glbSQL & " , " & parAnexos.FieldByName("CD_FASE").AsInteger
                                    glbSQL = glbSQL & " , Null"

                            End Select

                            ' The sequence, together with the owner keys, is what the blob lookup
                            ' uses to find this exact attachment again.
                            glbSQL = glbSQL & " , " & parAnexos.FieldByName("NR_SEQUENCIA").AsInteger
                            glbSQL = glbSQL & " , """ & SULibrary.modSULIB.supDuplicaAspas(parAnexos.FieldByName("DS_DOCUMENTO").AsString) & """"
                            ' DT_INCLUSAO keeps the time the file was picked, while DT_GRAVACAO
                            ' gets the current time of saving.
                            glbSQL = glbSQL & " ,#" & Format6(parAnexos.FieldByName("DT_INCLUSAO").AsDate, "mm/dd/yyyy hh:mm:ss") & "#"
                            glbSQL = glbSQL & " ,#" & Format6(Now, "mm/dd/yyyy hh:mm:ss") & "#"
                            glbSQL = glbSQL & " , " & parAnexos.FieldByName("IN_PUBLICA_TB").AsInteger 'RQ18946
                            ' FK_ARQUIVO is the identity just generated or, when the file was
                            ' already stored, the PKID found by name, date and size.
                            If bolArquivoInserido = True Then
                                glbSQL = glbSQL & " , " & rsArquivoInserido("PKID").Value
                            Else
                                glbSQL = glbSQL & " , " & subRetornaPKAnexo(parAnexos.FieldByName("NR_TAMANHO").AsInteger, parAnexos.FieldByName("DT_ARQUIVO").AsDate, parAnexos.FieldByName("NM_ARQUIVO").AsString)
                            End If
                            glbSQL = glbSQL & " , " & If(parAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger > 0, subRetornaFKTipoDocumento(parAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger), "null")
                            glbSQL = glbSQL & " , " & parAnexos.FieldByName("CD_FORNECEDOR").AsInteger
                            glbSQL = glbSQL & " , " & parAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger
                            glbSQL = glbSQL & " , " & If(parAnexos.FieldByName("FK_EVENTO").AsInteger = 0, "NULL", parAnexos.FieldByName("FK_EVENTO").AsInteger)
                            glbSQL = glbSQL & " ) "

                            ' A failed insert goes to LFIM, which resets the pointer and returns
                            ' False without the error box used by LERRO.
                            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supExecucao, SULibrary.modSUSQL.glbPlataforma) Then
                                GoTo LFIM
                            End If

                            ' Phases 63, 64 and 65 are left out of the user log, as the inline
                            ' note says.
                            If parAnexos.FieldByName("CD_FASE").AsInteger <> 63 AndAlso Not parAnexos.FieldByName("CD_FASE").AsInteger = 64 AndAlso Not parAnexos.FieldByName("CD_FASE").AsInteger = 65 Then  'Nao logar itens relacionados ao PP
                                ' Builds one log line per attachment with its keys, file id and
                                ' extension, passed to supLogAtualizacao.
                                UsuarioLog &= If(parAnexos.FieldByName("PKID_Documento").AsInteger > 0, "Alt", "Inc") & " Documento Anexo" & " - " & "DT_ANO_INSTRUMENTO_CONTRATUAL = " & parAnexos.FieldByName("dtAnoProcesso").AsInteger

                                If bolArquivoInserido = True Then
                                    UsuarioLog &= ", PKID = " & rsArquivoInserido("PKID").Value
                                Else
                                    UsuarioLog &= ", PKID = " & subRetornaPKAnexo(parAnexos.FieldByName("NR_TAMANHO").AsInteger, parAnexos.FieldByName("DT_ARQUIVO").AsDate, parAnexos.FieldByName("NM_ARQUIVO").AsString)
                                End If

                                UsuarioLog &= ", CD_UG_INSTRUMENTO_CONTRATUAL = " & parAnexos.FieldByName("ugContrato").AsInteger
                                UsuarioLog &= ", NR_INSTRUMENTO_CONTRATUAL = " & parAnexos.FieldByName("nrContrato").AsInteger
                                UsuarioLog &= ", NR_TERMO_ADITIVO = " & parAnexos.FieldByName("nrTermoAditivo").AsInteger
                                UsuarioLog &= ", DS_EXTENSAO = " & parAnexos.FieldByName("DS_EXTENSAO").AsString

                                ' A failed log write ends the save with False; the attachment row
                                ' inserted above stays in place.
                                If supLogAtualizacao("Anexo", UsuarioLog) = False Then
                                    Exit Function
                                End If
                            End If

                            ' The progress window is created per file with cancel enabled; the
                            ' Using block disposes of it also when the code jumps out to LFIM.
                            Using mGenericProgress As New Global.[AS].Comum.frmASGenericProgress(String.Format("Anexando Documento '{0}'", parAnexos.FieldByName("NM_ARQUIVO").AsString), True, True)

                                ' Selects the blob column of the ARQUIVO row of the attachment
                                ' just inserted, found through its owner keys and sequence; when
                                ' the file was reused this is the shared ARQUIVO row.
                                glbSQL = "  SELECT SB_ARQUIVO  "
                                glbSQL = glbSQL & "  FROM ARQUIVO AS A "
                                glbSQL = glbSQL & "  INNER JOIN DOCUMENTO_ANEXO AS D  "
                                glbSQL = glbSQL & "  ON D.FK_ARQUIVO = A.PKID "

                                ' With origin 0 the owner is identified by phase; with any other
                                ' origin the research year and number alone, plus the sequence,
                                ' identify it.
                                If parOrigemChamada = 0 Then
                                    Select Case parAnexos.FieldByName("CD_FASE").AsInteger 'CD_FASE

                                        Case 1 'pesquisa de preco
                                            glbSQL = glbSQL & " WHERE D.DT_ANO_PESQUISA = " & parAnexos.FieldByName("dtAnoPesquisa").AsInteger
                                            glbSQL = glbSQL & "   AND D.NR_PESQUISA = " & parAnexos.FieldByName("nrPesquisa").AsInteger
                                            glbSQL = glbSQL & "   AND D.DT_ANO_PROCESSO = " & parAnexos.FieldByName("dtAnoProcesso").AsInteger
                                            glbSQL = glbSQL & "   AND D.NR_PROCESSO = " & parAnexos.FieldByName("nrProcesso").AsInteger

                                        Case 2 'Processo
                                            glbSQL = glbSQL & " Where D.DT_ANO_PROCESSO = " & parAnexos.FieldByName("dtAnoProcesso").AsInteger
                                            glbSQL = glbSQL & " And D.NR_PROCESSO = " & parAnexos.FieldByName("nrProcesso").AsInteger
                                            ' Research and contract numbers must be 0 so a process
                                            ' attachment with the same sequence as a research or
                                            ' contract attachment is not picked.
                                            glbSQL = glbSQL & " And D.NR_PESQUISA = 0"
                                            glbSQL = glbSQL & " And D.NR_INSTRUMENTO_CONTRATUAL = 0 "

                                        Case 3 'Contrato
                                            ' Contract and addendum attachments are looked up with
                                            ' instrument type 1 and addendum 0 for the contract
                                            ' itself.
                                            glbSQL = glbSQL & " WHERE D.TP_INSTRUMENTO_CONTRATUAL = 1"
                                            glbSQL = glbSQL & "   AND D.CD_UG_INSTRUMENTO_CONTRATUAL = " & parAnexos.FieldByName("ugContrato").AsInteger
                                            glbSQL = glbSQL & "   AND D.DT_ANO_INSTRUMENTO_CONTRATUAL = " & parAnexos.FieldByName("dtAnoContrato").AsInteger
                                            glbSQL = glbSQL & "   AND D.NR_INSTRUMENTO_CONTRATUAL = " & parAnexos.FieldByName("nrContrato").AsInteger
                                            glbSQL = glbSQL & "   AND D.DT_ANO_PROCESSO = " & parAnexos.FieldByName("dtAnoProcesso").AsInteger
                                            glbSQL = glbSQL & "   And D.NR_PROCESSO = " & parAnexos.FieldByName("nrProcesso").AsInteger
                                            glbSQL = glbSQL & "   AND D.NR_TERMO_ADITIVO = 0 "

                                        Case 4 'Termo Aditivo
                                            glbSQL = glbSQL & " WHERE D.DT_ANO_INSTRUMENTO_CONTRATUAL = " & parAnexos.FieldByName("dtAnoContrato").AsInteger
                                            glbSQL = glbSQL & "   AND D.NR_TERMO_ADITIVO =  " & parAnexos.FieldByName("nrTermoAditivo").AsInteger
                                            glbSQL = glbSQL & "   AND D.TP_INSTRUMENTO_CONTRATUAL = 1"
                                            glbSQL = glbSQL & "   AND D.CD_UG_INSTRUMENTO_CONTRATUAL = " & parAnexos.FieldByName("ugContrato").AsInteger
                                            glbSQL = glbSQL & "   AND D.DT_ANO_INSTRUMENTO_CONTRATUAL = " & parAnexos.FieldByName("dtAnoContrato").AsInteger
                                            glbSQL = glbSQL & "   AND D.NR_INSTRUMENTO_CONTRATUAL = " & parAnexos.FieldByName("nrContrato").AsInteger
                                            glbSQL = glbSQL & "   AND D.DT_ANO_PROCESSO = " & parAnexos.FieldByName("dtAnoProcesso").AsInteger
                                            glbSQL = glbSQL & "   AND D.NR_PROCESSO = " & parAnexos.FieldByName("nrProcesso").AsInteger

                                        ' Committee attachments have every process and contract
                                        ' key at 0 and are told apart by phase, committee and,
                                        ' when given, member.
                                        Case Else
                                            'nao informar sem o CD_FASE
                                            glbSQL = glbSQL & " WHERE D.DT_ANO_INSTRUMENTO_CONTRATUAL = 0"
                                            glbSQL = glbSQL & "   AND D.NR_TERMO_ADITIVO =  0"
                                            glbSQL = glbSQL & "   AND D.TP_INSTRUMENTO_CONTRATUAL = 0"
                                            glbSQL = glbSQL & "   AND D.CD_UG_INSTRUMENTO_CONTRATUAL = 0"
                                            glbSQL = glbSQL & "   AND D.NR_INSTRUMENTO_CONTRATUAL = 0"
                                            glbSQL = glbSQL & "   AND D.DT_ANO_PROCESSO = 0"
                                            glbSQL = glbSQL & "   AND D.NR_PROCESSO = 0"
                                            glbSQL = glbSQL & "   AND D.CD_FASE = " & parAnexos.FieldByName("CD_FASE").AsInteger

                                            If parAnexos.FieldByName("FK_MEMBRO_COMISSAO").AsInteger > 0 Then
                                                glbSQL = glbSQL & "   AND D.FK_MEMBRO_COMISSAO = " & parAnexos.FieldByName("FK_MEMBRO_COMISSAO").AsInteger
                                            End If

                                            glbSQL = glbSQL & "   AND D.FK_COMISSAO = " & parFK_Comissao

                                    End Select
                                Else
                                    glbSQL = glbSQL & " Where D.DT_ANO_PESQUISA = " & parAnexos.FieldByName("dtAnoPesquisa").AsInteger
                                    glbSQL = glbSQL & " And D.NR_PESQUISA = " & parAnexos.FieldByName("nrPesquisa").AsInteger
                                End If

                                ' Several attachments of one owner differ only by sequence, so
                                ' this filter selects a single row.
                                glbSQL = glbSQL & "   AND D.nr_Sequencia = " & parAnexos.FieldByName("NR_SEQUENCIA").AsInteger

                                mGenericProgress.Status("Compactando")
                                ' Zips the source file into parDiretorioTEMP plus "LC.zip"; the
                                ' directory must end with a path separator because the file name
                                ' is appended directly.
                                dados_ArquivoZipado = ArquivoCompacta(parAnexos.FieldByName("NM_ARQUIVO_ORIGEM").AsString, parDiretorioTEMP)

                                ' Streams the zip into sb_Arquivo; a cancel or failure shows a
                                ' message and returns False, and the rows inserted above for this
                                ' attachment remain.
                                If Not ArquivoBancoDadosGrava(glbSQL, "sb_Arquivo", dados_ArquivoZipado, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, mGenericProgress) Then
                                    SULibrary.modSULIB.supSMsgBox("Processo de anexação cancelado!", SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supExclamation)
                                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    GoTo LFIM
                                End If

                            End Using

                        End If
                    End If

                End If

                'Verifica acao de entrada/saida para/da licitacao TCE-RS
                If parFK_Comissao = 0 Then  ' se nao foi gerado pela comissao de licitacao

                    'RQ23704 ver se anexo esta marcado como "Enviar TCE-RS" 
                    If Global.[AS].Comum.modXLIB.glbPrefeitura.sgUF = "RS" AndAlso parAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 1 Then
                        ' Set once when any row of a non-committee save in RS is marked to be
                        ' sent; it decides whether the remittance update runs after the loop.
                        If bolEnviaTCE = False Then bolEnviaTCE = True
                    End If

                End If

            End If

            parAnexos.MoveNext()

        Loop

        'RQ23704 Solicita confirmação para atualizar remessa Fiscal apenas no Novo Cadastramento de Licitação e Não Credenciamento
        If parAnexos.Count <> 0 AndAlso parFK_Comissao = 0 AndAlso Global.[AS].Comum.modXLIB.glbPrefeitura.sgUF = "RS" Then


            ' The remittance is updated once per save, and only when at least one attachment was
            ' marked to be sent.
            If bolEnviaTCE Then

                'Mensagem para confirmação feita no LC0067 - RQ27778
                If parAnexos.FieldByName("CD_FASE").AsInteger = 3 Or parAnexos.FieldByName("CD_FASE").AsInteger = 4 Then 'TermoAditivo
                    ' Contract and addendum phases build the remittance from the contract loaded
                    ' by management unit, year and number; if it cannot be loaded the save ends
                    ' with False after the attachments were already written.
                    If clsContrato.InicializaContainer(parAnexos.FieldByName("ugContrato").AsInteger, parAnexos.FieldByName("dtAnoContrato").AsInteger, parAnexos.FieldByName("nrContrato").AsInteger) = False Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If

                    clsLicitarcon = New clsLicitaconRemessaDAO(clsContrato.Processo, clsContrato)
                Else
                    ' Other phases use the process held by the clsProcesso object, passing its id,
                    ' unit, year, number and modality.
                    clsLicitarcon = New clsLicitaconRemessaDAO(clsProcesso.PKID, clsProcesso.cdUnidadeGestora, clsProcesso.DtAnoProcesso, clsProcesso.NrProcesso, clsProcesso.nrModalidade)
                End If

                'Atualização para o Tce-Rs do processo licitatório RQ23704
                If Not clsLicitarcon.AtualizarRemessa(parMenu, Global.[AS].Comum.modXLIB.glbPrefeitura.sgUF, 2, 10, glbCdUsuario, glbnmUsuario, "") Then
                    ' A failed remittance update returns False even though the attachments are
                    ' already saved.
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Function
                End If

                ' Hands the remittance message back to the caller through the ByRef parameter.
                parMsgLicitaconAtualizaRemessa = clsLicitarcon.MensagemUsuario

            End If

        End If

        ' Reached only after all three passes and the optional remittance update succeed.
        GravaAnexos = True

' Common exit for success and for the insert or upload failures; it only restores the mouse
' pointer.
LFIM:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Function

' Runtime errors and failed statements of the removal and update steps land here and return False.
LERRO:

        SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)

        Exit Function

    End Function
#End Region

#Region " Public Function subAnexoUtilizado"
    ''' <summary>
    ''' True when at least one attachment row still points to an ARQUIVO row with this extension,
    ''' date, size and name. Callers run it after deleting an attachment row to decide whether the
    ''' stored file can go too. An error shows a message and returns False.
    ''' </summary>
    Public Function subAnexoUtilizado(ByVal parDsExtensao As String, ByVal parDtArquivo As Date, ByVal parNrTamanho As Integer, ByVal parNmArquivo As String) As Boolean

        'Verifica se algum outro anexo a utiliza.

        Dim sCmd As String = ""
        Dim ctnArquivosPorDocumento As New SULibrary.clsContainer

        Try

            subAnexoUtilizado = False

            sCmd = " select 1 from DOCUMENTO_ANEXO D "
            sCmd = sCmd & " INNER JOIN ARQUIVO AS A ON "
            sCmd = sCmd & "     A.PKID = D.FK_ARQUIVO "
            ' The file is matched by its attributes rather than by PKID, so identical files stored
            ' under different ARQUIVO rows are all considered.
            sCmd = sCmd & " WHERE A.DS_EXTENSAO = """ & SULibrary.modSULIB.supDuplicaAspas(parDsExtensao) & """"
            sCmd = sCmd & "   AND A.DT_ARQUIVO = #" & Format6(parDtArquivo, "mm/dd/yyyy hh:mm:ss") & "#"
            sCmd = sCmd & "   AND A.NR_TAMANHO = " & parNrTamanho
            ' Both sides go through the same CAST so the name is compared as VARCHAR.
            sCmd = sCmd & "   AND CAST(A.NM_ARQUIVO AS VARCHAR) = CAST(""" & SULibrary.modSULIB.supDuplicaAspas(parNmArquivo) & """ AS VARCHAR)"

            ctnArquivosPorDocumento.LoadFromSQL(sCmd)

            ' Only existence matters; the query selects the constant 1.
            If ctnArquivosPorDocumento.EOF = False Then
                subAnexoUtilizado = True
            End If

        Catch exc As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)
        End Try

    End Function
#End Region

#Region " Public Function subAnexoJaCadastrado"
    ''' <summary>
    ''' True when an ARQUIVO row with the same name, date and size exists, whether or not an
    ''' attachment uses it. GravaAnexos passes DT_ARQUIVO here, so parDtInclusao holds the file
    ''' date. Extension is not part of this key, unlike subAnexoUtilizado and ExcluiArquivo.
    ''' </summary>
    Public Function subAnexoJaCadastrado(ByVal parTamanho As Integer, ByVal parDtInclusao As Date, ByVal parNmArquivo As String) As Boolean

        'Verifica se o arquivo já foi anexado (pela Data de Inclusão)

        Dim sCmd As String = ""
        Dim ctnArquivosPorDocumento As New SULibrary.clsContainer

        Try

            subAnexoJaCadastrado = False

            sCmd = " SELECT 1 FROM ARQUIVO A "
            sCmd = sCmd & " WHERE CAST(A.NM_ARQUIVO AS VARCHAR) =  CAST(""" & SULibrary.modSULIB.supDuplicaAspas(parNmArquivo) & """ AS VARCHAR) "
            sCmd = sCmd & "   AND A.DT_ARQUIVO = #" & Format6(parDtInclusao, "mm/dd/yyyy hh:mm:ss") & "#"
            sCmd = sCmd & "   AND A.NR_TAMANHO = " & parTamanho

            ctnArquivosPorDocumento.LoadFromSQL(sCmd)

            If ctnArquivosPorDocumento.EOF = False Then
                subAnexoJaCadastrado = True
            End If

        Catch exc As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)
        End Try

    End Function
#End Region

#Region " Private Function ArquivoCompacta"

    ''' <summary>
    ''' Zips one file into parDiretorioTEMP plus "LC.zip" and returns that path, or an empty string
    ''' after showing an error. The same zip name is reused on every call, so each call replaces the
    ''' previous archive.
    ''' </summary>
    Private Function ArquivoCompacta(ByVal parArquivo As String, ByVal parDiretorioTEMP As String) As String

        Dim objZip As New SULibrary.clsZIP

        ArquivoCompacta = ""
        On Error Resume Next
        ' Deleting the old archive may fail when it does not exist; Resume Next ignores that, and
        ' error handling is switched back to LERRO right after.
        Kill(parDiretorioTEMP & "LC.zip")
        On Error GoTo LERRO

        ' Opened in create mode so the archive holds only the file added here.
        objZip.Abre(parDiretorioTEMP & "LC.zip", SULibrary.enuModoAberturaZip.supCreate)

        objZip.Adiciona(parArquivo, "", -1)
        objZip.Fecha()
        objZip = Nothing

        ' The path is returned only after Fecha, so the archive is complete when the caller reads
        ' it.
        ArquivoCompacta = parDiretorioTEMP & "LC.zip"

        Exit Function

LERRO:

        SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)

    End Function
#End Region

#Region " Public Function ArquivoBancoDadosGrava"

    ''' <summary>
    ''' Writes the file at parArquivo into column parCampo of the single row selected by parSQL,
    ''' editing that row when found and adding one otherwise. The bytes are appended in chunks of
    ''' 16384 so large files never sit in one buffer, and the progress window shows the count and
    ''' can cancel. Oracle goes through its own session and transaction; other platforms use the
    ''' shared library connection.
    ''' </summary>
    Public Function ArquivoBancoDadosGrava(ByVal parSQL As String _
                                         , ByVal parCampo As String _
                                         , ByVal parArquivo As String _
                                         , ByVal parDatabase As VBLibrary.DAODatabase _
                                         , ByVal parDatabaseODBC As VBLibrary.DAODatabase _
                                         , Optional ByVal parInstanciaProgresso As Global.[AS].Comum.frmASGenericProgress = Nothing) As Boolean

        Dim lbolIgnoraMensagemAnterior As Boolean
        Dim mFile As Short
        Dim mBuffer() As Byte
        Dim lSQL As String = ""
        Dim mBinFile As Double
        Dim mSize As Short
        Dim mRecordset As Object = Nothing
        Dim mBinPos As Double
        Dim lOraDatabase As Object = Nothing
        Dim lServidorOBJETO As String = ""
        Dim lUsuario As String = ""
        Dim lSenha As String = ""

        Try

            ArquivoBancoDadosGrava = False

            ' Oracle needs a separate session opened from the server, user and password found in
            ' the ODBC connect string.
            If SULibrary.modSUSQL.glbPlataforma = SULibrary.enuDBPlataforma.supOracle Then
                If SULibrary.modSUSQL.glbPlataforma = SULibrary.enuDBPlataforma.supOracle Then
                    ' Extracts the text between "DBQ=" and the next ";". Example:
                    ' "ODBC;DBQ=srv;UID=u;PWD=p;" has DBQ= at 6, the value starts at 10, the next
                    ' ";" is at 13 and the length is 13-6-4 = 3, giving "srv". Each key must be
                    ' followed by a semicolon.
                    lServidorOBJETO = Mid(parDatabaseODBC.Connect, InStr(parDatabaseODBC.Connect, "DBQ=") + 4, InStr(InStr(parDatabaseODBC.Connect, "DBQ="), parDatabaseODBC.Connect, ";") - InStr(parDatabaseODBC.Connect, "DBQ=") - 4)
                    lUsuario = Mid(parDatabaseODBC.Connect, InStr(parDatabaseODBC.Connect, "UID=") + 4, InStr(InStr(parDatabaseODBC.Connect, "UID="), parDatabaseODBC.Connect, ";") - InStr(parDatabaseODBC.Connect, "UID=") - 4)
                    lSenha = Mid(parDatabaseODBC.Connect, InStr(parDatabaseODBC.Connect, "PWD=") + 4, InStr(InStr(parDatabaseODBC.Connect, "PWD="), parDatabaseODBC.Connect, ";") - InStr(parDatabaseODBC.Connect, "PWD=") - 4)
                    ' Opens a session through the Oracle Objects for OLE server with user/password
                    ' as a single string.
                    lOraDatabase = CreateObject6("OracleInProcServer.XOraSession").OpenDatabase(lServidorOBJETO, lUsuario & "/" & lSenha, 0)
                End If
                ' The Oracle upload runs inside its own transaction, committed after Update
                ' succeeds.
                lOraDatabase.BeginTrans()
            Else
                ' On other platforms the global flag is saved and set to True, then restored on
                ' the success and failed-open paths.
                lbolIgnoraMensagemAnterior = SULibrary.modSUSQL.glbIgnoraMensagemTransacoesAninhadas
                SULibrary.modSUSQL.glbIgnoraMensagemTransacoesAninhadas = True
            End If

            lSQL = parSQL

            If SULibrary.modSUSQL.glbPlataforma = SULibrary.enuDBPlataforma.supOracle Then
                mRecordset = lOraDatabase.CreateDynaset(lSQL, 0)
            Else
                ' Access needs an updatable snapshot; other platforms open a dynaset so the blob
                ' field can be edited.
                If Not SULibrary.modSUSQL.supCreateRecordset(lSQL, 0, parDatabase, parDatabaseODBC, If(SULibrary.modSUSQL.glbPlataforma = SULibrary.enuDBPlataforma.supAccess, SULibrary.TipoRecordset.supUpdatableSnapShot, SULibrary.TipoRecordset.supDynaset), SULibrary.modSUSQL.glbPlataforma, mRecordset) Then
                    SULibrary.modSUSQL.glbIgnoraMensagemTransacoesAninhadas = lbolIgnoraMensagemAnterior
                    GoTo LERRO
                End If
            End If

            ' FreeFile gives an unused file number so this does not clash with files opened
            ' elsewhere.
            mFile = FreeFile6()
            FileOpen6(mFile, parArquivo, OpenMode.Binary)

            ' GravaAnexos selects an existing ARQUIVO row, so Edit is the usual path; AddNew
            ' covers a query that returns no row.
            If Not mRecordset.EOF Then
                Call mRecordset.Edit()
            Else
                Call mRecordset.AddNew()
            End If

            ' Chunk size in bytes; it shrinks only for the last piece.
            mSize = 16384

            mBinFile = LOF6(mFile)
            mBinPos = 0

            ' FileSeek6 is the 1-based position of the next byte. Example, 40000 bytes: chunks of
            ' 16384 and 16384 take the position to 32769, the last chunk is 40000 - 32769 + 1 =
            ' 7232 bytes and the position becomes 40001, ending the loop. A zero-length file
            ' appends nothing.
            Do While FileSeek6(mFile) <= mBinFile

                If Not parInstanciaProgresso Is Nothing Then
                    ' DoEvents lets the progress window process its cancel button between chunks.
                    DoEvents6()
                    ' A cancel closes the file and recordset without Update, so the blob is not
                    ' written and the function returns False.
                    If parInstanciaProgresso.Cancelado Then
                        FileClose6(mFile)
                        Call mRecordset.Close()
                        ArquivoBancoDadosGrava = False
                        Exit Function
                    End If
                End If

                ' Shrinks the last chunk to the bytes left so FileGet6 does not read past the end.
                If mBinFile - FileSeek6(mFile) + 1 < mSize Then
                    mSize = mBinFile - FileSeek6(mFile) + 1
                End If

                ' The buffer is sized to the chunk so FileGet6 reads exactly that many bytes and
                ' advances the position by the same amount.
                ReDim mBuffer(mSize - 1)
                FileGet6(mFile, mBuffer, FileSeek6(mFile))
                Call mRecordset(parCampo).AppendChunk(mBuffer)

                If Not parInstanciaProgresso Is Nothing Then
                    mBinPos += mSize
                    ' Shows progress as bytes written of total, for example "16384 de 40000".
                    parInstanciaProgresso.Status(mBinPos & " de " & mBinFile)
                End If

            Loop

            If Not parInstanciaProgresso Is Nothing Then
                parInstanciaProgresso.Status("")
            End If

            ' The appended chunks reach the database only when Update runs.
            mRecordset.Update()

            FileClose6(mFile)
            Call mRecordset.Close()

            If SULibrary.modSUSQL.glbPlataforma = SULibrary.enuDBPlataforma.supOracle Then
                ' Commits the Oracle transaction and closes the separate session.
                Call lOraDatabase.CommitTrans()
                Call lOraDatabase.Close()
            Else
                SULibrary.modSUSQL.glbIgnoraMensagemTransacoesAninhadas = lbolIgnoraMensagemAnterior
            End If

            ArquivoBancoDadosGrava = True

        Catch exc As Exception
            ' Runtime errors show the translated message and return False; the file and recordset
            ' are not closed on this path.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)
        End Try
' Target of the failed-open jump; the function returns False without a message of its own.
LERRO:

    End Function
#End Region

#Region " Public Function subRetornaFKTipoDocumento"
    ''' <summary>
    ''' Translates a document type code into the TIPO_DOCUMENTO_ANEXO key written to
    ''' FK_TIPO_DOCUMENTO. Returns 0 when no row matches or the query fails, and callers write that
    ''' 0 as is.
    ''' </summary>
    Public Function subRetornaFKTipoDocumento(ByVal parCdTipoFase As Object) As Integer

        Dim sCmd As String = ""
        Dim ctnFases As New SULibrary.clsContainer

        Try

            subRetornaFKTipoDocumento = 0

            sCmd = " SELECT PKID FROM TIPO_DOCUMENTO_ANEXO "
            ' The parameter is an Object joined straight into the SQL, so it must hold a numeric
            ' code.
            sCmd = sCmd & "   WHERE CD_TIPO_DOCUMENTO = " & parCdTipoFase

            ctnFases.LoadFromSQL(sCmd)

            If Not ctnFases.EOF Then
                subRetornaFKTipoDocumento = ctnFases.FieldByName("PKID").AsInteger
            End If

        Catch exc As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)
        End Try

    End Function
#End Region

#Region " Public Function subRetornaPKAnexo"
    ''' <summary>
    ''' Returns the ARQUIVO PKID for a file identified by name, date and size, the same key
    ''' subAnexoJaCadastrado tests, so GravaAnexos can link a new attachment to a file stored
    ''' earlier. Returns 0 when none is found; with several matches the first row read is used.
    ''' </summary>
    Public Function subRetornaPKAnexo(ByVal parTamanho As Integer, ByVal parDtInclusao As Date, ByVal parNmArquivo As String) As Integer

        Dim sCmd As String = ""
        Dim ctnPKAnexo As New SULibrary.clsContainer

        Try

            subRetornaPKAnexo = 0

            sCmd = " SELECT PKID FROM ARQUIVO A "
            sCmd = sCmd & " WHERE CAST(A.NM_ARQUIVO AS VARCHAR) = CAST(""" & SULibrary.modSULIB.supDuplicaAspas(parNmArquivo) & """ AS VARCHAR) "
            sCmd = sCmd & "   AND A.DT_ARQUIVO = #" & Format6(parDtInclusao, "mm/dd/yyyy hh:mm:ss") & "#"
            sCmd = sCmd & "   AND A.NR_TAMANHO = " & parTamanho

            ctnPKAnexo.LoadFromSQL(sCmd)

            If ctnPKAnexo.EOF = False Then
                subRetornaPKAnexo = ctnPKAnexo.FieldByName("PKID").AsInteger
            End If

        Catch exc As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)
        End Try

    End Function
#End Region

#Region "Public Function ExcluiAnexos"

    ''' <summary>
    ''' Two modes. With parFKComissao = 0 the container is required and each row marked for removal
    ''' has its attachment row deleted, its stored file deleted when unused, and is then removed
    ''' from the container. With a committee id every attachment of that committee, or of one
    ''' member, is deleted regardless of marks, followed by every file that no attachment outside it
    ''' still uses.
    ''' </summary>
    Public Function ExcluiAnexos(Optional ByVal parAnexos As SULibrary.clsContainer = Nothing, Optional ByVal parFKComissao As Integer = 0, Optional ByVal parFKMembroComissao As Integer = 0) As Boolean

        'Esta rotina tb exclui os arquivos a menos que estao sendo utilizados por outros anexos.

        Dim ctnDocumentosAnexos As New SULibrary.clsContainer
        Dim clsGestaoDoc As New SULibrary.clsGestaoDocumentos
        Dim lSQL As String = ""

        On Error GoTo LERRO

        If parFKComissao = 0 Then

            parAnexos.MoveFirst()

            Do While parAnexos.EOF = False

                ' Rows without a file name or not marked Remover are skipped by MoveNext; marked
                ' rows are handled and removed from the container.
                If parAnexos.FieldByName("NM_ARQUIVO").AsString <> "" And parAnexos.FieldByName("ASSINALADO").AsInteger = SULibrary.enuAnexadoDesanexado.Remover Then

                    ' Digital-document records are removed only when document management is
                    ' integrated.
                    If clsGestaoDoc.Integrado Then
                        clsDocumentoDigitalRepository.ExcluirPorDocumento(parAnexos.FieldByName("PKID_Documento").AsInteger)
                    End If

                    ' The attachment row is deleted before the file test so it is not counted as a
                    ' user of the file.
                    If ExcluiDocumentoAnexo(parAnexos.FieldByName("PKID_Documento").AsInteger) = False Then
                        GoTo LERRO
                    Else
                        If Not subAnexoUtilizado(parAnexos.FieldByName("DS_EXTENSAO").AsString, _
                                                 parAnexos.FieldByName("DT_ARQUIVO").AsDate, _
                                                 parAnexos.FieldByName("NR_TAMANHO").AsInteger, _
                                                 parAnexos.FieldByName("NM_ARQUIVO").AsString) Then

                            If Not ExcluiArquivo(parAnexos.FieldByName("DS_EXTENSAO").AsString, _
                                                 parAnexos.FieldByName("DT_ARQUIVO").AsDate, _
                                                 parAnexos.FieldByName("NR_TAMANHO").AsInteger, _
                                                 parAnexos.FieldByName("NM_ARQUIVO").AsString) Then
                                GoTo LERRO
                            End If
                        End If

                        ' No MoveNext follows: the loop relies on Delete leaving the container on
                        ' the following row, so each row is visited once.
                        parAnexos.Delete()

                    End If
                Else
                    parAnexos.MoveNext()
                End If
            Loop

        Else

            'Ao excluir uma Comissao deve excluir todos os arquivos relacionados que não sejam utilizados
            'pelos demais anexos, independemente se o anexo esta assinalado para exclusão ou nao.
            'POis, ao excluir a comissao tem que ser tudo igual ao que era antes de criar. RQ2755
            lSQL = Nothing
            lSQL = lSQL & " SELECT DS_EXTENSAO,DT_ARQUIVO,NR_TAMANHO,NM_ARQUIVO FROM ARQUIVO A "
            lSQL = lSQL & " INNER JOIN DOCUMENTO_ANEXO AS D ON D.FK_ARQUIVO = A.PKID "
            lSQL = lSQL & " WHERE D.FK_COMISSAO = " & parFKComissao
            ' A member id above zero narrows the removal to that member's attachments; zero takes
            ' the whole committee.
            If parFKMembroComissao > 0 Then
                lSQL = lSQL & " AND D.FK_MEMBRO_COMISSAO = " & parFKMembroComissao
            End If

            ' The file list is read before the attachment rows are deleted, because afterwards the
            ' join through DOCUMENTO_ANEXO would return nothing.
            ctnDocumentosAnexos.LoadFromSQL(lSQL)

            ' Once the committee's attachment rows are gone, subAnexoUtilizado sees only
            ' attachments outside it, so shared files are kept.
            If ExcluiDocumentoAnexoComissao(parFKComissao, parFKMembroComissao) = False Then
                GoTo LERRO
            Else
                ctnDocumentosAnexos.MoveFirst()

                Do While ctnDocumentosAnexos.EOF = False

                    If Not subAnexoUtilizado(ctnDocumentosAnexos.FieldByName("DS_EXTENSAO").AsString, _
                                             ctnDocumentosAnexos.FieldByName("DT_ARQUIVO").AsDate, _
                                             ctnDocumentosAnexos.FieldByName("NR_TAMANHO").AsInteger, _
                                             ctnDocumentosAnexos.FieldByName("NM_ARQUIVO").AsString) Then

                        If Not ExcluiArquivo(ctnDocumentosAnexos.FieldByName("DS_EXTENSAO").AsString, _
                                             ctnDocumentosAnexos.FieldByName("DT_ARQUIVO").AsDate, _
                                             ctnDocumentosAnexos.FieldByName("NR_TAMANHO").AsInteger, _
                                             ctnDocumentosAnexos.FieldByName("NM_ARQUIVO").AsString) Then
                            GoTo LERRO
                        End If
                    End If

                    ctnDocumentosAnexos.MoveNext()
                Loop
            End If
        End If

        ExcluiAnexos = True

        Exit Function

' Reached from runtime errors and from failed deletions; the result stays False, its default.
LERRO:

        SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)

        Exit Function

    End Function

    ''' <summary>
    ''' Deletes one attachment by PKID, or with parEhConcessao True every attachment whose
    ''' FK_COMISSAO equals parPKID. Builds its statement in the shared glbSQL, overwriting whatever
    ''' it held.
    ''' </summary>
    Private Function ExcluiDocumentoAnexo(ByVal parPKID As Integer, Optional ByVal parEhConcessao As Boolean = False) As Boolean

        If parEhConcessao = False Then
            glbSQL = "DELETE FROM Documento_Anexo "
            glbSQL = glbSQL & " WHERE PKID = " & parPKID
        Else
            glbSQL = "DELETE FROM Documento_Anexo "
            glbSQL = glbSQL & " WHERE FK_COMISSAO = " & parPKID
        End If

        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supExecucao, SULibrary.modSUSQL.glbPlataforma) Then
            ExcluiDocumentoAnexo = False
            Exit Function
        End If

        ExcluiDocumentoAnexo = True

    End Function

    ''' <summary>
    ''' Deletes the attachment rows of a committee, or only of one member when parFK_MEMBRO_COMISSAO
    ''' is above zero. Returns False when the statement fails.
    ''' </summary>
    Private Function ExcluiDocumentoAnexoComissao(ByVal parFK_Comissao As Integer, ByVal parFK_MEMBRO_COMISSAO As Integer) As Boolean

        ExcluiDocumentoAnexoComissao = False

        glbSQL = "DELETE FROM Documento_Anexo "
        glbSQL = glbSQL & " WHERE FK_COMISSAO = " & parFK_Comissao
        If parFK_MEMBRO_COMISSAO > 0 Then
            glbSQL = glbSQL & " AND FK_MEMBRO_COMISSAO = " & parFK_MEMBRO_COMISSAO
        End If

        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supExecucao, SULibrary.modSUSQL.glbPlataforma) Then
            ExcluiDocumentoAnexoComissao = False
            Exit Function
        End If

        ExcluiDocumentoAnexoComissao = True

    End Function

    ''' <summary>
    ''' Deletes ARQUIVO rows by extension, date, size and name rather than by PKID, so every stored
    ''' copy with those attributes is removed. Callers check subAnexoUtilizado first so files still
    ''' linked to an attachment are kept.
    ''' </summary>
    Public Function ExcluiArquivo(ByVal parDsExtensao As String, ByVal parDtArquivo As Date, ByVal parNrTamanho As Integer, ByVal parNmArquivo As String) As Boolean

        glbSQL = "DELETE FROM ARQUIVO "
        glbSQL = glbSQL & " WHERE DS_EXTENSAO = """ & SULibrary.modSULIB.supDuplicaAspas(parDsExtensao) & """"
        glbSQL = glbSQL & "   AND DT_ARQUIVO = #" & Format6(parDtArquivo, "mm/dd/yyyy hh:mm:ss") & "#"
        glbSQL = glbSQL & "   AND NR_TAMANHO = " & parNrTamanho
        glbSQL = glbSQL & "   AND CAST(NM_ARQUIVO AS VARCHAR) = CAST(""" & SULibrary.modSULIB.supDuplicaAspas(parNmArquivo) & """ AS VARCHAR) "

        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supExecucao, SULibrary.modSUSQL.glbPlataforma) Then
            ExcluiArquivo = False
            Exit Function
        End If

        ExcluiArquivo = True

    End Function

#End Region

#Region " Public Function funValidarProponente(byval parCD_TIPO_DOCUMENTO as short) As Boolean"
    ''' <summary>
    ''' True only when the first row found for this document type has FL_EXIGIDO_POR_PROPONENTE
    ''' equal to TipoLogico.Sim; a null flag counts as 0. When no row is found or the query fails
    ''' the result stays False. The joins require the type to be linked to a TCE document type that
    ''' appears in REMESSAS_DOCUMENTOS_TCE.
    ''' </summary>
    Public Function funValidarProponente(ByVal parCD_TIPO_DOCUMENTO As Short) As Boolean

        'Rotina busca na tabela [TIPO_DOCUMENTO_ANEXO_TCE] o campo [FL_EXIGIDO_POR_PROPONENTE] para validar
        '   se o anexo pode ser marcado como assinalado para exclusão ou nao
        '   (caso seja exigido_por_fornecedor para o tipo_documento_anexo referente
        '    não é possível marcar para exclusão na tela LC0006)
        'Qualquer falha retornar False
        'True = Deve validar proponente; False = Não deve validar proponente

        glbSQL = "SELECT FL_EXIGIDO_POR_PROPONENTE FROM TIPO_DOCUMENTO_ANEXO TPD"
        glbSQL = glbSQL & " INNER JOIN TIPO_DOCUMENTO_ANEXO_TCE TDE ON TDE.PKID = TPD.FK_TIPO_DOCUMENTO_ANEXO_TCE"
        glbSQL = glbSQL & " INNER JOIN REMESSAS_DOCUMENTOS_TCE RTC ON RTC.FK_TIPO_DOCUMENTO_ANEXO_TCE = TDE.PKID "
        glbSQL = glbSQL & " WHERE TPD.CD_TIPO_DOCUMENTO = " & parCD_TIPO_DOCUMENTO

        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supSnapShotDescriptor, SULibrary.modSUSQL.glbPlataforma) Then
            funValidarProponente = False
        Else
            ' No recordset is passed to supCreateRecordset, so the result is read from the shared
            ' glbSnapShot filled by that call.
            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                funValidarProponente = If(IsNull(SULibrary.modSUSQL.glbSnapShot("FL_EXIGIDO_POR_PROPONENTE").Value) = True, 0, SULibrary.modSUSQL.glbSnapShot("FL_EXIGIDO_POR_PROPONENTE").Value) = TipoLogico.Sim
            End If
        End If

    End Function
#End Region

#Region " Public Function funValidaEnvioTCE"
    ''' <summary>
    ''' Counts how many rows of the container share the current row's supplier, event and file name,
    ''' and also its document type when parValidaTipo is True, and are marked to be sent. The
    ''' current row counts when it is itself marked. Returns True for more than one. Example:
    ''' current row marked plus one other marked row with the same key gives 2, so True. The
    ''' container position is restored before returning.
    ''' </summary>
    Public Function funValidaEnvioTCE(ByVal parclsAnexos As SULibrary.clsContainer, ByVal parValidaTipo As Boolean) As Boolean

        'A partir da chave (Tipo de Anexo/Proponente/Evento), validar se existem combinações duplicadas.
        'para uma mesma combinação podem existir varios anexos. O TCE-RS nao deseja varios anexos para a
        'mesma combinação no RL4074. Neste caso é necessário verificar se os demais já estao marcados
        'para enviar ao TCE-RS (1=enviar_TCE), contando a quantidade. Se for maior que 1 significa que
        'terá mais de um igual. Esta opção permite o envio.

        Dim pCD_TIPO_DOCUMENTO_Penultimo As Short
        ' Read before the scan because the loop moves the container off the current row.
        Dim pCD_TIPO_DOCUMENTO As Short = parclsAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger
        Dim pCD_FORNECEDOR As Integer
        Dim pFK_EVENTO As Integer
        Dim pIndex As Short
        Dim pQTD_ENVIAR_TCE As Short
        Dim pNM_ARQUIVO As String = parclsAnexos.FieldByName("NM_ARQUIVO").AsString

        funValidaEnvioTCE = False

        ' Holds the current row's document type; the loop variable is then compared with it for
        ' each other row.
        pCD_TIPO_DOCUMENTO_Penultimo = pCD_TIPO_DOCUMENTO
        pCD_FORNECEDOR = parclsAnexos.FieldByName("CD_FORNECEDOR").AsInteger
        pFK_EVENTO = parclsAnexos.FieldByName("FK_EVENTO").AsInteger

        ' Counting starts at 1 when the current row is marked, so one more match is enough to
        ' exceed 1.
        If parclsAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 1 Then pQTD_ENVIAR_TCE = 1

        ' SaveIndex and LoadIndex bracket the scan so the caller's current row is the same
        ' afterwards.
        parclsAnexos.SaveIndex()

        ' The saved index lets the loop skip the current row so it is not counted twice.
        pIndex = parclsAnexos.Index

        parclsAnexos.MoveFirst()

        Do While parclsAnexos.EOF = False
            pCD_TIPO_DOCUMENTO = parclsAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger

            ' Without type validation both sides are set to 0, so the type test always passes and
            ' only supplier, event and name decide.
            If parValidaTipo = False Then
                pCD_TIPO_DOCUMENTO = 0
                pCD_TIPO_DOCUMENTO_Penultimo = 0
            End If

            ' The name is compared in upper case, so "Ata.PDF" and "ata.pdf" count as the same
            ' file.
            If pCD_TIPO_DOCUMENTO = pCD_TIPO_DOCUMENTO_Penultimo And _
               parclsAnexos.FieldByName("CD_FORNECEDOR").AsInteger = pCD_FORNECEDOR And _
               parclsAnexos.FieldByName("FK_EVENTO").AsInteger = pFK_EVENTO And _
               parclsAnexos.Index <> pIndex And _
               parclsAnexos.FieldByName("FL_ENVIAR_TCE").AsInteger = 1 And _
               UCase(pNM_ARQUIVO) = UCase(parclsAnexos.FieldByName("NM_ARQUIVO").AsString) Then

                pQTD_ENVIAR_TCE += 1

            End If

            parclsAnexos.MoveNext()

        Loop

        parclsAnexos.LoadIndex()

        If pQTD_ENVIAR_TCE > 1 Then
            funValidaEnvioTCE = True
        End If

    End Function
#End Region

#Region " Public Function funRetornoDescricaoTipoAnexoTCE"
    ''' <summary>
    ''' Returns the description of a TCE document type for the municipality's country and state, or
    ''' an empty string when none is found or the query fails. The ByRef parameter is only read.
    ''' </summary>
    Public Function funRetornoDescricaoTipoAnexoTCERS(ByRef parCD_TIPO_DOCUMENTO_ANEXO_TCE As String) As String

        'Rotina busca na tabela [TIPO_DOCUMENTO_ANEXO_TCE]

        On Error GoTo LERRO

        Dim mSQL As String = Nothing
        Dim mRST As New SULibrary.clsContainer

        funRetornoDescricaoTipoAnexoTCERS = ""

        mSQL = mSQL & " SELECT DS_TIPO_DOCUMENTO_ANEXO_TCE"
        mSQL = mSQL & "   FROM TIPO_DOCUMENTO_ANEXO_TCE "
        mSQL = mSQL & "  WHERE CD_PAIS = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais
        mSQL = mSQL & "    AND CD_UF = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdUF
        ' The code is passed through fugAjustaCampoSQL as a string value before being placed in
        ' the filter.
        mSQL = mSQL & "    AND CD_TIPO_DOCUMENTO_ANEXO_TCE = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parCD_TIPO_DOCUMENTO_ANEXO_TCE, SULibrary.enuContainerDataType.supCtnTypeString, False)

        If mRST.LoadFromSQL(mSQL) = False Then GoTo LERRO

        If mRST.EOF = True Then GoTo LFIM

        funRetornoDescricaoTipoAnexoTCERS = mRST.FieldByName("DS_TIPO_DOCUMENTO_ANEXO_TCE").AsString

LFIM:

        mRST = Nothing

        Exit Function

LERRO:

        SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)

        GoTo LFIM

    End Function
#End Region

#Region " Public Function fugRetornaTipoDocumentoAnexo"
    ''' <summary>
    ''' Suggests one document type for a TCE phase and event, given the process type and modality
    ''' flags. TOP 1 with ORDER BY FL_OBRIGATORIO then TIPO_DOCUMENTO_ANEXO.PKID picks the first row
    ''' in that order. Returns 0 when nothing matches or the query fails.
    ''' </summary>
    Public Function fugRetornaTipoDocumentoAnexo(ByVal parCD_TIPO_PROCESSO As Integer _
                                               , ByVal parCD_TIPO_MODALIDADE As Integer _
                                               , ByVal parFL_CREDENCIAMENTO As Short _
                                               , ByVal parFL_REGISTRO_PRECO As Short _
                                               , ByVal parFL_PREGAO_ELETRONICO As Short _
                                               , ByVal parIdConcessao As Short _
                                               , ByVal parFK_FASE_TCE As Integer _
                                               , ByVal parFK_TIPO_EVENTO_TCE As Integer _
                                               , ByVal parInEletronica As Long, _
                                                 ByVal parIdLeiLicitacao As Integer) As Integer

        'RQ22322 com o mesmo tipo de evento podem existir varios tipos de anexo(Carta de Credenciamento, Contrato, Procuração) e
        'este tipo varia de acordo com o tipo de processo, modalidade. Prioridade na ordenação: [REMESSAS_DOCUMENTOS_TCE].[FL_OBRIGATORIO]
        'ou seja, o tipo de anexo que aparecerá pré-selecionado será o que é obrigatório e que possui ordem alfabética primeiro.
        'Por outro lado, pode ser escolhido dentre mais de um tipo de anexo para cada evento.

        Dim mRST As VBLibrary.DAORecordset = Nothing
        Dim mSQL As String = ""

        Try

            mSQL = Nothing
            mSQL = mSQL & " SELECT TOP 1 TIPO_DOCUMENTO_ANEXO.CD_TIPO_DOCUMENTO"
            mSQL = mSQL & " FROM REMESSAS_DOCUMENTOS_TCE"
            mSQL = mSQL & " INNER JOIN TIPO_DOCUMENTO_ANEXO ON REMESSAS_DOCUMENTOS_TCE.FK_FASE_TCE = TIPO_DOCUMENTO_ANEXO.FK_FASE_TCE"
            mSQL = mSQL & "    AND REMESSAS_DOCUMENTOS_TCE.FK_TIPO_DOCUMENTO_ANEXO_TCE = TIPO_DOCUMENTO_ANEXO.FK_TIPO_DOCUMENTO_ANEXO_TCE"
            ' For contract phases the modality join is LEFT, so its conditions sit in ON and do
            ' not filter out remittance rows; for other phases the INNER join requires a modality
            ' matching every flag.
            If funFaseTCEContrato(parFK_FASE_TCE) Then
                mSQL = mSQL & "  LEFT JOIN MODALIDADE "
            Else
                mSQL = mSQL & " INNER JOIN MODALIDADE "
            End If
            mSQL = mSQL & "       ON MODALIDADE.FK_MODALIDADE_TCE = REMESSAS_DOCUMENTOS_TCE.FK_MODALIDADE_TCE"
            mSQL = mSQL & "      AND MODALIDADE.CD_TIPO_PROCESSO = " & parCD_TIPO_PROCESSO
            mSQL = mSQL & "      AND MODALIDADE.CD_TIPO_MODALIDADE = " & parCD_TIPO_MODALIDADE
            mSQL = mSQL & "      AND MODALIDADE.FL_CREDENCIAMENTO = " & parFL_CREDENCIAMENTO
            mSQL = mSQL & "      AND MODALIDADE.FL_REGISTRO_PRECO = " & parFL_REGISTRO_PRECO
            mSQL = mSQL & "      AND MODALIDADE.FL_PREGAO_ELETRONICO = " & parFL_PREGAO_ELETRONICO
            mSQL = mSQL & "      AND MODALIDADE.FL_CONCESSAO = " & parIdConcessao
            mSQL = mSQL & "      AND MODALIDADE.FL_ELETRONICA = " & parInEletronica
            mSQL = mSQL & "      AND MODALIDADE.ID_LEI_LICITACAO = " & parIdLeiLicitacao
            mSQL = mSQL & "  WHERE REMESSAS_DOCUMENTOS_TCE.FK_FASE_TCE = " & parFK_FASE_TCE
            mSQL = mSQL & "    AND REMESSAS_DOCUMENTOS_TCE.FK_TIPO_EVENTO_TCE = " & parFK_TIPO_EVENTO_TCE
            mSQL = mSQL & "  ORDER BY REMESSAS_DOCUMENTOS_TCE.FL_OBRIGATORIO, TIPO_DOCUMENTO_ANEXO.PKID"

            If Not SULibrary.modSUSQL.supCreateRecordset(mSQL, 512, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supSnapShotDescriptor, SULibrary.modSUSQL.glbPlataforma, mRST) Then GoTo LFIM

            ' No row leaves the result at its Integer default of 0.
            If mRST.EOF Then GoTo LFIM

            fugRetornaTipoDocumentoAnexo = mRST("CD_TIPO_DOCUMENTO").Value

            mRST.Close()

        Catch exc As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)
        End Try

LFIM:

    End Function
#End Region

#Region " Public Function fugAnexoUtilizado"
    ''' <summary>
    ''' True when the owner (process, contract or addendum, chosen by parProcesso) already has an
    ''' attachment whose stored file has this name, extension, size and date. fugArquivoAdiciona
    ''' uses it to stop the same file being attached twice to the same owner.
    ''' </summary>
    Public Function fugAnexoUtilizado(parProcesso As enuProcessoContrato, _
                                      parDT_ANO_PROCESSO As Integer, _
                                      parNR_PROCESSO As Integer, _
                                      parNM_ARQUIVO As String, _
                                      parDS_EXTENSAO As String, _
                                      parNR_TAMANHO As Decimal, _
                                      parDT_ARQUIVO As Date, _
                                      Optional ByVal parUNIDADE_GESTORA As Integer = 0, _
                                      Optional ByVal parDT_ANO_INSTRUMENTO_CONTRATUAL As Integer = 0, _
                                      Optional ByVal parNR_INSTRUMENTO_CONTRATUAL As Integer = 0, _
                                      Optional ByVal parNR_TERMO_ADITIVO As Integer = 0) As Boolean

        Dim mRST As VBLibrary.DAORecordset = Nothing
        Dim mSQL As String = ""

        Try

            fugAnexoUtilizado = False

            mSQL = Nothing
            mSQL = mSQL & " SELECT COUNT(FK_ARQUIVO) AS QT_REGISTROS"
            mSQL = mSQL & " FROM DOCUMENTO_ANEXO D"
            mSQL = mSQL & " INNER JOIN ARQUIVO AQ ON AQ.PKID = D.FK_ARQUIVO"

            ' Research and contract numbers must be 0 so only the process's own attachments are
            ' counted.
            If parProcesso = enuProcessoContrato.enuProcesso Then
                mSQL = mSQL & " WHERE D.DT_ANO_PROCESSO = " & parDT_ANO_PROCESSO
                mSQL = mSQL & "   AND D.NR_PROCESSO = " & parNR_PROCESSO
                mSQL = mSQL & "   AND D.NR_PESQUISA = 0"
                mSQL = mSQL & "   AND D.NR_INSTRUMENTO_CONTRATUAL = 0 "
            ElseIf parProcesso = enuProcessoContrato.enuContrato Then
                mSQL = mSQL & " WHERE D.TP_INSTRUMENTO_CONTRATUAL = " & "1" 'contrato
                mSQL = mSQL & "   AND D.CD_UG_INSTRUMENTO_CONTRATUAL = " & parUNIDADE_GESTORA
                mSQL = mSQL & "   AND D.DT_ANO_INSTRUMENTO_CONTRATUAL = " & parDT_ANO_INSTRUMENTO_CONTRATUAL
                mSQL = mSQL & "   AND D.NR_INSTRUMENTO_CONTRATUAL = " & parNR_INSTRUMENTO_CONTRATUAL
                mSQL = mSQL & "   AND D.DT_ANO_PROCESSO = " & parDT_ANO_PROCESSO
                mSQL = mSQL & "   And D.NR_PROCESSO = " & parNR_PROCESSO
                mSQL = mSQL & "   AND D.NR_TERMO_ADITIVO = 0 "
            Else
                mSQL = mSQL & " WHERE D.TP_INSTRUMENTO_CONTRATUAL = " & "1" 'contrato
                mSQL = mSQL & "   AND D.CD_UG_INSTRUMENTO_CONTRATUAL = " & parUNIDADE_GESTORA
                mSQL = mSQL & "   AND D.DT_ANO_INSTRUMENTO_CONTRATUAL = " & parDT_ANO_INSTRUMENTO_CONTRATUAL
                mSQL = mSQL & "   AND D.NR_INSTRUMENTO_CONTRATUAL = " & parNR_INSTRUMENTO_CONTRATUAL
                mSQL = mSQL & "   AND D.DT_ANO_PROCESSO = " & parDT_ANO_PROCESSO
                mSQL = mSQL & "   And D.NR_PROCESSO = " & parNR_PROCESSO
                mSQL = mSQL & "   AND D.NR_TERMO_ADITIVO = " & parNR_TERMO_ADITIVO
            End If

            mSQL = mSQL & " AND CAST(AQ.NM_ARQUIVO AS VARCHAR) = CAST(" & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parNM_ARQUIVO, SULibrary.enuContainerDataType.supCtnTypeString, True) & " AS VARCHAR)"
            mSQL = mSQL & " AND AQ.DS_EXTENSAO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(parDS_EXTENSAO, SULibrary.enuContainerDataType.supCtnTypeString, True)
            mSQL = mSQL & " AND AQ.NR_TAMANHO = " & parNR_TAMANHO
            mSQL = mSQL & " AND AQ.DT_ARQUIVO = #" & Format6(parDT_ARQUIVO, "mm/dd/yyyy hh:mm:ss") & "#"

            If Not SULibrary.modSUSQL.supCreateRecordset(mSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supSnapShotDescriptor, SULibrary.modSUSQL.glbPlataforma, mRST) Then GoTo LFIM
            ' COUNT returns one row even with no match, so the value read is 0 in that case.
            fugAnexoUtilizado = mRST("QT_REGISTROS").Value > 0
            mRST.Close()

        Catch exc As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)
        End Try

LFIM:

    End Function
#End Region

#Region " Public Function fugArquivoProcura"
    ''' <summary>
    ''' Shows the file dialog and returns a clsDadosArquivo with name, directory, extension, date
    ''' and size of the chosen file, or Nothing when the user cancels, the path does not exist or an
    ''' office-type file is open. Resume Next means a dialog error is seen only through Err.Number.
    ''' </summary>
    Public Function fugArquivoProcura(ByVal parCommonDialog As VBLibrary.VB6CommonDialog _
                                      , ByVal parTitulo As String _
                                      , ByVal parFileName As String _
                                      , ByVal parFilter As String _
                                      , ByVal parInitDir As String _
                                      , ByVal parAction As Short) As clsDadosArquivo

        Dim I As Short
        Dim pCaminhoCompleto As String = ""
        Dim clascArquivo As New clsDadosArquivo

        On Error Resume Next

        parCommonDialog.FileName = parFileName
        parCommonDialog.Filter = parFilter
        parCommonDialog.FilterIndex = 1
        ' CancelError turns a cancel into a runtime error; with Resume Next this leaves Err.Number
        ' non-zero and the function returns Nothing.
        parCommonDialog.CancelError = True
        parCommonDialog.DefaultExt = "*.*"
        parCommonDialog.InitDir = parInitDir
        parCommonDialog.FileName = ""
        parCommonDialog.DialogTitle = parTitulo
        ' Setting Action shows the dialog; fugArquivoAdiciona passes 1, the VB6 common dialog's
        ' Open action.
        parCommonDialog.Action = parAction

        If Err.Number = 0 Then

            pCaminhoCompleto = parCommonDialog.FileName

            ' A typed path that does not exist is rejected with a message before any file data is
            ' read.
            If Dir6(pCaminhoCompleto) = vbNullString Then
                SULibrary.modSULIB.supSMsgBox("O caminho informado é inválido.", SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supExclamation)
                fugArquivoProcura = Nothing
                Exit Function
            End If

            If InStr(pCaminhoCompleto, "\") = 0 Then
                clascArquivo.NomeArquivo = Mid(pCaminhoCompleto, InStr(pCaminhoCompleto, ".") + 1)
            Else
                ' Scans back to the last backslash. Example: "C:\docs\ata.pdf" stops at position
                ' 8, giving name "ata.pdf" and directory "C:\docs\" with its trailing backslash,
                ' which fugArquivoAdiciona joins back to form NM_ARQUIVO_ORIGEM.
                I = Len6(pCaminhoCompleto)
                Do While I >= 0
                    If Mid(pCaminhoCompleto, I, 1) = "\" Then
                        Exit Do
                    End If
                    I = I - 1
                Loop
                clascArquivo.NomeArquivo = Mid(pCaminhoCompleto, I + 1)
                clascArquivo.Diretorio = Mid(pCaminhoCompleto, 1, I)
            End If

            ' The extension is the text after the last dot of the name, "pdf" in the example; a
            ' name without a dot gets an empty extension, which fugArquivoAdiciona rejects.
            If InStr(clascArquivo.NomeArquivo, ".") > 0 Then
                I = Len6(clascArquivo.NomeArquivo)
                Do While I >= 0
                    If Mid(clascArquivo.NomeArquivo, I, 1) = "." Then
                        Exit Do
                    End If
                    I = I - 1
                Loop
                clascArquivo.Extensao = Mid(clascArquivo.NomeArquivo, I + 1)
            Else
                clascArquivo.Extensao = ""
            End If

            ' Date and size captured here are the values GravaAnexos later compares with the disk
            ' to detect changes.
            clascArquivo.DataArquivo = FileDateTime6(pCaminhoCompleto)
            clascArquivo.Tamanho = FileLen(pCaminhoCompleto)

            ' Word processor, spreadsheet and presentation extensions are checked with IsFileOpen
            ' on the file name, and an open file is refused.
            If clascArquivo.Extensao = "docx" Or clascArquivo.Extensao = "doc" Or _
               clascArquivo.Extensao = "xlsx" Or clascArquivo.Extensao = "xls" Or _
               clascArquivo.Extensao = "pps" Or clascArquivo.Extensao = "ppsx" Or _
               clascArquivo.Extensao = "ppt" Or clascArquivo.Extensao = "odt" Or _
               clascArquivo.Extensao = "ods" Or clascArquivo.Extensao = "odp" Then
                'Ciclope 20736
                If Global.[AS].Comum.modXLIB.IsFileOpen(clascArquivo.NomeArquivo) Then
                    SULibrary.modSULIB.supSMsgBox("Não foi possível anexar. O arquivo '" & clascArquivo.NomeArquivo & "' está aberto. Para anexar feche o arquivo.", SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supExclamation)
                    fugArquivoProcura = Nothing
                    Exit Function
                End If
            End If

            fugArquivoProcura = clascArquivo

        End If

    End Function
#End Region

#Region " Private Function funEnviaTCE"
    ''' <summary>
    ''' Returns 1 when the owner has no saved attachment marked to be sent with the same supplier,
    ''' document type and event, and 0 otherwise. Contract and addendum callers both land in the
    ''' contract branch, which looks only at rows with addendum 0.
    ''' </summary>
    Private Function funEnviaTCE(ByVal parProcessoContrato As enuProcessoContrato, _
                                 ByVal parDT_ANO_PROCESSO As Integer, _
                                 ByVal parNR_PROCESSO As Integer, _
                                 ByVal parCD_TIPO_DOCUMENTO As Integer, _
                                 ByVal parFK_EVENTO As Integer, _
                                 ByVal parCD_FORNECEDOR As Integer, _
                                 Optional ByVal parUNIDADE_GESTORA As Integer = 0, _
                                 Optional ByVal parDT_ANO_INSTRUMENTO_CONTRATUAL As Integer = 0, _
                                 Optional ByVal parNR_INSTRUMENTO_CONTRATUAL As Integer = 0) As Integer

        Dim mRST As VBLibrary.DAORecordset = Nothing
        Dim mSQL As String = ""

        Try

            funEnviaTCE = 0
            mSQL = Nothing

            mSQL = mSQL & " SELECT COUNT(D.FL_ENVIAR_TCE) AS FL_ENVIAR_TCE "
            mSQL = mSQL & " FROM DOCUMENTO_ANEXO D"
            mSQL = mSQL & " WHERE "

            If parProcessoContrato = enuProcessoContrato.enuProcesso Then
                mSQL = mSQL & " D.DT_ANO_PROCESSO = " & parDT_ANO_PROCESSO
                mSQL = mSQL & " AND D.NR_PROCESSO = " & parNR_PROCESSO
                mSQL = mSQL & " AND D.NR_PESQUISA = 0"
                mSQL = mSQL & " AND D.NR_INSTRUMENTO_CONTRATUAL = 0 "
            Else
                'outras fases estao sendo utilizados o tipo contrato
                mSQL = mSQL & "   D.TP_INSTRUMENTO_CONTRATUAL = " & "1" 'contrato
                mSQL = mSQL & "   AND D.CD_UG_INSTRUMENTO_CONTRATUAL = " & parUNIDADE_GESTORA
                mSQL = mSQL & "   AND D.DT_ANO_INSTRUMENTO_CONTRATUAL = " & parDT_ANO_INSTRUMENTO_CONTRATUAL
                mSQL = mSQL & "   AND D.NR_INSTRUMENTO_CONTRATUAL = " & parNR_INSTRUMENTO_CONTRATUAL
                mSQL = mSQL & "   AND D.DT_ANO_PROCESSO = " & parDT_ANO_PROCESSO
                mSQL = mSQL & "   AND D.NR_PROCESSO = " & parNR_PROCESSO
                mSQL = mSQL & "   AND D.NR_TERMO_ADITIVO = 0 "
            End If

            mSQL = mSQL & "  AND CD_FORNECEDOR = " & parCD_FORNECEDOR
            ' The type code is converted to the FK_TIPO_DOCUMENTO key first, since the attachment
            ' table stores the key and not the code.
            mSQL = mSQL & "  AND FK_TIPO_DOCUMENTO = " & subRetornaFKTipoDocumento(parCD_TIPO_DOCUMENTO)
            mSQL = mSQL & "  AND FK_EVENTO = " & parFK_EVENTO
            mSQL = mSQL & "  AND FL_ENVIAR_TCE = 1 "

            If Not SULibrary.modSUSQL.supCreateRecordset(mSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supSnapShotDescriptor, SULibrary.modSUSQL.glbPlataforma, mRST) Then
                GoTo LFIM
            End If

            ' Example: one saved row with the same key already marked gives a count of 1, so the
            ' result stays 0 and fugArquivoAdiciona warns that the new file will not be sent.
            If mRST("FL_ENVIAR_TCE").Value <= 0 Then
                funEnviaTCE = 1
            End If

            mRST.Close()

        Catch exc As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)
        End Try

LFIM:

    End Function
#End Region

#Region " Public Function fugArquivoAdiciona"
    ''' <summary>
    ''' Lets the user pick a file and turns it into a single unsaved row in parclsAnexo, with owner
    ''' keys, next sequence number and send flag, ready for GravaAnexos. Returns False when the
    ''' dialog is cancelled, the file has no extension or, outside RS, the file is already attached
    ''' to this owner.
    ''' </summary>
    Public Function fugArquivoAdiciona(ByVal parCommonDialog As VBLibrary.VB6CommonDialog _
                                      , ByVal parclsAnexo As SULibrary.clsContainer _
                                      , ByVal parProcessoContrato As enuProcessoContrato _
                                      , ByVal parDT_ANO_PROCESSO As Integer _
                                      , ByVal parNR_PROCESSO As Integer _
                                      , ByVal parCD_TIPO_DOCUMENTO As Integer _
                                      , ByVal parFK_EVENTO As Integer _
                                      , ByVal parCD_FORNECEDOR As Integer _
                                      , Optional ByVal parUNIDADE_GESTORA As Integer = 0 _
                                      , Optional ByVal parDT_ANO_INSTRUMENTO_CONTRATUAL As Integer = 0 _
                                      , Optional ByVal parNR_INSTRUMENTO_CONTRATUAL As Integer = 0 _
                                      , Optional ByVal parTP_INSTRUMENTO_CONTRATUAL As Integer = 0 _
                                      , Optional ByVal parNR_TERMO_ADITIVO As Integer = 0 _
                                      , Optional ByVal parDS_DOCUMENTO As String = "" _
                                      , Optional ByVal parID_MEDICAO_CONTRATO As Integer = 0) As Boolean

        Dim mRST As VBLibrary.DAORecordset = Nothing
        Dim mNRSequencia As Integer
        Dim mSQL As String = ""
        Dim clsDadosAnexo As clsDadosArquivo

        Try

            fugArquivoAdiciona = False

            ' The dialog starts in the application folder with an all-files filter.
            clsDadosAnexo = fugArquivoProcura(parCommonDialog, "Anexar Documento", "*.*", "Arquivos para anexar(*.*)", App6.Path, 1)

            If clsDadosAnexo Is Nothing Then
                GoTo LFIM
            End If

            If clsDadosAnexo.Extensao = "" Then
                SULibrary.modSULIB.supSMsgBox("Arquivo inválido. Extensão não definida.", SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supExclamation)
                GoTo LFIM
            End If

            ' The duplicate-file check is skipped for RS.
            If Global.[AS].Comum.modXLIB.glbPrefeitura.sgUF <> "RS" Then
                If fugAnexoUtilizado(parProcessoContrato, parDT_ANO_PROCESSO, parNR_PROCESSO, clsDadosAnexo.NomeArquivo, clsDadosAnexo.Extensao, clsDadosAnexo.Tamanho, clsDadosAnexo.DataArquivo, _
                                     parUNIDADE_GESTORA, _
                                     parDT_ANO_INSTRUMENTO_CONTRATUAL, _
                                     parNR_INSTRUMENTO_CONTRATUAL, _
                                     parNR_TERMO_ADITIVO) Then

                    SULibrary.modSULIB.supSMsgBox("Arquivo já foi anexado.", SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supExclamation)
                    GoTo LFIM
                End If
            End If

            'RQ19299
            mSQL = Nothing
            ' Next sequence is the highest saved sequence for this owner and phase plus one;
            ' COALESCE turns an empty set into 0, so the first attachment gets 1 and existing
            ' sequences 1, 2 and 5 lead to 6.
            mSQL += " SELECT COALESCE(MAX(D.NR_SEQUENCIA),0) AS NR_SEQUENCIA FROM DOCUMENTO_ANEXO D"
            If parProcessoContrato = enuProcessoContrato.enuProcesso Then
                mSQL = mSQL & " WHERE D.DT_ANO_PROCESSO = " & parDT_ANO_PROCESSO
                mSQL = mSQL & "   AND D.NR_PROCESSO = " & parNR_PROCESSO
                mSQL = mSQL & "   AND D.NR_PESQUISA = 0"
                mSQL = mSQL & "   AND D.NR_INSTRUMENTO_CONTRATUAL = 0 "
            ElseIf parProcessoContrato = enuProcessoContrato.enuContrato Then
                mSQL = mSQL & " WHERE D.TP_INSTRUMENTO_CONTRATUAL = " & "1" 'contrato
                mSQL = mSQL & "   AND D.CD_UG_INSTRUMENTO_CONTRATUAL = " & parUNIDADE_GESTORA
                mSQL = mSQL & "   AND D.DT_ANO_INSTRUMENTO_CONTRATUAL = " & parDT_ANO_INSTRUMENTO_CONTRATUAL
                mSQL = mSQL & "   AND D.NR_INSTRUMENTO_CONTRATUAL = " & parNR_INSTRUMENTO_CONTRATUAL
                mSQL = mSQL & "   AND D.DT_ANO_PROCESSO = " & parDT_ANO_PROCESSO
                mSQL = mSQL & "   And D.NR_PROCESSO = " & parNR_PROCESSO
                mSQL = mSQL & "   AND D.NR_TERMO_ADITIVO = 0 "
            Else
                mSQL = mSQL & " WHERE D.TP_INSTRUMENTO_CONTRATUAL = " & "1" 'contrato
                mSQL = mSQL & "   AND D.CD_UG_INSTRUMENTO_CONTRATUAL = " & parUNIDADE_GESTORA
                mSQL = mSQL & "   AND D.DT_ANO_INSTRUMENTO_CONTRATUAL = " & parDT_ANO_INSTRUMENTO_CONTRATUAL
                mSQL = mSQL & "   AND D.NR_INSTRUMENTO_CONTRATUAL = " & parNR_INSTRUMENTO_CONTRATUAL
                mSQL = mSQL & "   AND D.DT_ANO_PROCESSO = " & parDT_ANO_PROCESSO
                mSQL = mSQL & "   And D.NR_PROCESSO = " & parNR_PROCESSO
                mSQL = mSQL & "   AND D.NR_TERMO_ADITIVO = " & parNR_TERMO_ADITIVO
            End If

            ' The enum value is used directly as the phase code, and GravaAnexos chooses its key
            ' layout from that number.
            mSQL = mSQL & " And D.CD_FASE = " & parProcessoContrato

            If Not SULibrary.modSUSQL.supCreateRecordset(mSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.supSnapShotDescriptor, SULibrary.modSUSQL.glbPlataforma, mRST) Then GoTo LFIM

            ' Reset before the read so a null result does not carry over a value from an earlier
            ' call.
            mNRSequencia = 0

            mNRSequencia = mRST("NR_SEQUENCIA").Value + 1
            mRST.Close()

            ' The container is emptied and holds only the new row afterwards, so the caller must
            ' merge it into its own list; it must already have the fields from
            ' Inicializa_Estrutura_Container.
            parclsAnexo.DeleteAll()
            parclsAnexo.Insert()
            parclsAnexo.FieldByName("CD_FASE").AsInteger = parProcessoContrato
            parclsAnexo.FieldByName("dtAnoPesquisa").AsInteger = 0
            parclsAnexo.FieldByName("nrPesquisa").AsInteger = 0
            If parProcessoContrato = enuProcessoContrato.enuContrato Then
                parclsAnexo.FieldByName("dtAnoProcesso").AsInteger = parDT_ANO_PROCESSO
                parclsAnexo.FieldByName("nrProcesso").AsInteger = parNR_PROCESSO
                parclsAnexo.FieldByName("dtAnoContrato").AsInteger = parDT_ANO_INSTRUMENTO_CONTRATUAL
                parclsAnexo.FieldByName("nrContrato").AsInteger = parNR_INSTRUMENTO_CONTRATUAL
                parclsAnexo.FieldByName("tpContrato").AsInteger = parTP_INSTRUMENTO_CONTRATUAL
                parclsAnexo.FieldByName("ugContrato").AsInteger = parUNIDADE_GESTORA
                parclsAnexo.FieldByName("nrTermoAditivo").AsInteger = 0
            ElseIf parProcessoContrato = enuProcessoContrato.enuTermoAditivo Then
                parclsAnexo.FieldByName("dtAnoProcesso").AsInteger = parDT_ANO_PROCESSO
                parclsAnexo.FieldByName("nrProcesso").AsInteger = parNR_PROCESSO
                parclsAnexo.FieldByName("dtAnoContrato").AsInteger = parDT_ANO_INSTRUMENTO_CONTRATUAL
                parclsAnexo.FieldByName("nrContrato").AsInteger = parNR_INSTRUMENTO_CONTRATUAL
                parclsAnexo.FieldByName("tpContrato").AsInteger = parTP_INSTRUMENTO_CONTRATUAL
                parclsAnexo.FieldByName("ugContrato").AsInteger = parUNIDADE_GESTORA
                parclsAnexo.FieldByName("nrTermoAditivo").AsInteger = parNR_TERMO_ADITIVO
            Else
                parclsAnexo.FieldByName("dtAnoProcesso").AsInteger = parDT_ANO_PROCESSO
                parclsAnexo.FieldByName("nrProcesso").AsInteger = parNR_PROCESSO
            End If
            parclsAnexo.FieldByName("DS_EXTENSAO").AsString = clsDadosAnexo.Extensao
            parclsAnexo.FieldByName("NM_ARQUIVO").AsString = clsDadosAnexo.NomeArquivo
            parclsAnexo.FieldByName("NR_SEQUENCIA").AsInteger = mNRSequencia
            ' The full source path is kept so GravaAnexos can re-check and zip the file when
            ' saving.
            parclsAnexo.FieldByName("NM_ARQUIVO_ORIGEM").AsString = clsDadosAnexo.Diretorio & clsDadosAnexo.NomeArquivo
            parclsAnexo.FieldByName("DT_ARQUIVO").AsDate = clsDadosAnexo.DataArquivo
            parclsAnexo.FieldByName("NR_TAMANHO").AsInteger = clsDadosAnexo.Tamanho
            ' DT_INCLUSAO gets the current time, which makes this row distinct from an earlier
            ' attachment of the same file in GravaAnexos' six-field match.
            parclsAnexo.FieldByName("DT_INCLUSAO").AsDate = Now
            parclsAnexo.FieldByName("CD_USUARIO").AsInteger = glbCdUsuario
            ' An empty DT_GRAVACAO marks the row as unsaved, so GravaAnexos validates the disk
            ' file before writing it.
            parclsAnexo.FieldByName("DT_GRAVACAO").AsString = ""
            parclsAnexo.FieldByName("ASSINALADO").AsInteger = SULibrary.enuAnexadoDesanexado.Adicionar
            ' The file is marked as compressed because GravaAnexos always zips it before storing.
            parclsAnexo.FieldByName("IN_COMPACTADO").AsInteger = SULibrary.enuCompactacao.Sim
            parclsAnexo.FieldByName("IN_PUBLICA_TB").AsInteger = SULibrary.enuIndicadores.Negativo
            parclsAnexo.FieldByName("CD_FORNECEDOR").AsInteger = 0
            parclsAnexo.FieldByName("CD_TIPO_DOCUMENTO").AsInteger = parCD_TIPO_DOCUMENTO
            parclsAnexo.FieldByName("FK_EVENTO").AsInteger = parFK_EVENTO
            parclsAnexo.FieldByName("DS_DOCUMENTO").AsString = parDS_DOCUMENTO
            parclsAnexo.FieldByName("ID_MEDICAO_CONTRATO").AsInteger = parID_MEDICAO_CONTRATO
            ' Supplier 0 is passed to match the CD_FORNECEDOR just written, so the check compares
            ' against saved attachments without a supplier.
            parclsAnexo.FieldByName("FL_ENVIAR_TCE").AsInteger = funEnviaTCE(parProcessoContrato _
                                                                             , parDT_ANO_PROCESSO _
                                                                             , parNR_PROCESSO _
                                                                             , parCD_TIPO_DOCUMENTO _
                                                                             , parFK_EVENTO _
                                                                             , 0 _
                                                                             , parUNIDADE_GESTORA _
                                                                             , parDT_ANO_INSTRUMENTO_CONTRATUAL _
                                                                             , parNR_INSTRUMENTO_CONTRATUAL)

            ' The file is still added; the message only tells the user it will not be marked to be
            ' sent.
            If parclsAnexo.FieldByName("FL_ENVIAR_TCE").AsInteger = 0 Then
                SULibrary.modSULIB.supSMsgBox("Para efetuar a Prestação de Contas o TCE-RS não permite que um 'Documento Anexo' contenha uma mesma combinação de chave: " & vbCrLf &
                                              "(Tipo de Anexo/Proponente/Evento)." & vbCrLf &
                                              "O anexo selecionado não será marcado para envio ao TCE-RS.", SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supExclamation)
            End If

            fugArquivoAdiciona = True

        Catch exc As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)
        End Try

LFIM:

    End Function
#End Region

#Region " Private Function funFaseTCEContrato(parFK_FASE_TCE)"
    ''' <summary>
    ''' Reads FL_FASE_CONTRATO of the given TCE phase for the municipality's country and state; a
    ''' non-zero value gives True. A missing phase gives False, and a failed query shows the error
    ''' and also returns False.
    ''' </summary>
    Private Function funFaseTCEContrato(ByVal parFK_FASE_TCE As Integer) As Boolean

        'Verifica se é uma fase do TCERS de Acompanhamento de Contatro

        On Error GoTo LERRO

        Dim mSQL As String = Nothing
        Dim mRST As New SULibrary.clsContainer

        funFaseTCEContrato = False

        mSQL = mSQL & " SELECT FL_FASE_CONTRATO FROM FASE_TCE  "
        mSQL = mSQL & "  WHERE CD_PAIS = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais
        mSQL = mSQL & "    AND CD_UF = " & Global.[AS].Comum.modXLIB.glbPrefeitura.cdUF
        mSQL = mSQL & "    AND PKID = " & parFK_FASE_TCE

        If mRST.LoadFromSQL(mSQL) Then
            If Not mRST.EOF Then
                ' CBool turns any non-zero flag into True, so only 0 means the phase is not a
                ' contract phase.
                funFaseTCEContrato = CBool(mRST.FieldByName("FL_FASE_CONTRATO").AsInteger)
            End If
        Else
            GoTo LERRO
        End If

        mRST = Nothing

        Exit Function

LERRO:

        mRST = Nothing
        SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), SULibrary.enuMsgBoxButtons.supOKOnly + SULibrary.enuMsgBoxButtons.supCritical)

        Exit Function
    End Function
#End Region

End Module
