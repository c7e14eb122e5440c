' Applies upgrade step 5170114: after the TCE trigger refresh it creates the MOLESTIA_GRAVE table,
' extends MovimentoAtoLegal and ENTIDADEEXTERNA, and loads a default 2017 income statement model.
' Each table function returns True when its change is present or was applied. On a failed
' statement it logs through subTrataErro and returns False. The version is stamped and committed
' only when all four return True; otherwise everything since supBeginTrans is rolled back. All SQL
' passes through the shared glbSQL, which subTrataErro reads back for its log.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports vb6 = VBLibrary.VB6Methods
Imports vbf = VBLibrary.VB6FileMethods
Imports sui = SUControls.modSUInterface
Imports VBLibrary
Imports GP.Comum

Module UpgradeStep5170114

    Sub AtualizaVersao5170114()

        modComum.glbDtRef = LeDataReferencia()

        On Error GoTo TrataErro

        supBeginTrans()

        Call Atualiza_TCE()

        ' And does not short-circuit, so all four functions run even after one fails. If
        ' TabelaMovimentoAtoLegal returns False, the later two still execute, and then the whole
        ' transaction is rolled back.
        If (TabelaMolestiaGrave()) And (TabelaMovimentoAtoLegal()) And (TabelaEntidadeExterna()) And (ModelosComprovanteRendimentosPadrao2018()) Then


            '--- Ultimo comando para atualizar a versao nas bases
            '    = = = = = = = = = = = = = = = = = = = = = = = =
            If supAtualizaVersao(5170114, 5170114) And AtualizaVersaoEmpresa(5170114, 5170114) Then

                supCommitTrans()

                Exit Sub
            End If

        End If

TrataErro:

        ' Reached by a raised error, by any table function returning False, or by a failed version
        ' stamp.
        supRollback()

        modSUPRINT.glbRelatorioCancelado = True

    End Sub
    Private Sub Atualiza_TCE()

        Dim oTriggerTCE As clsTriggerTCE_DB

        ' Only the listed state codes get their own trigger class; anything else, including no
        ' code, uses clsTriggerTCE_DBClass.
        Select Case RetornaSiglaUFEmpresa()
            Case "SP"
                oTriggerTCE = New clsTriggerTCESP_Versao
            Case "ES"
                oTriggerTCE = New clsTriggerTCEES_Versao
            Case "PE"
                oTriggerTCE = New clsTriggerTCEPE_Versao
            Case "PR"
                oTriggerTCE = New clsTriggerTCEPR_Versao
            Case "SC"
                oTriggerTCE = New clsTriggerFENRETEC_Versao
            Case "RS"
                oTriggerTCE = New clsTriggerTCERS_Versao

            Case Else
                oTriggerTCE = New clsTriggerTCE_DBClass
        End Select

        oTriggerTCE.AtualizaVersao()

        oTriggerTCE = Nothing

    End Sub
    Private Function RetornaSiglaUFEmpresa() As String

        ' Holds the first Empresa/Filial row; the UnidadeFederacao lookup goes to glbSnapShot and
        ' the main database instead.
        Dim snapShot As DAORecordset

        glbSQL = "SELECT * " & _
                 "FROM Empresa, Filial " & _
                 "WHERE Filial.cdFilial = Empresa.cdFilial "

        If (Not SULibrary.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                             TipoRecordset.snpSnapshot, glbPlataforma, snapShot)) = 0 Then

            If Not snapShot.EOF Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL &= " WHERE cdPais = " & snapShot!cdPais.Value
                glbSQL &= " AND   cdUF =" & snapShot!cdUF.Value

                If Not SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                    GoTo TrataSaida
                End If

                If Not glbSnapShot.EOF Then
                    RetornaSiglaUFEmpresa = glbSnapShot!sgUF.Value
                End If
                glbSnapShot.Close()

            End If
            snapShot.Close()
        End If

TrataSaida:
    End Function
    Private Function TabelaMolestiaGrave() As Boolean
        ' Starts False and becomes True only on the success path, so every GoTo TrataSaida returns
        ' False.
        Dim locErro As Boolean = False

        If Not AuditaBaseDados_AuditaDB("GP", "MOLESTIA_GRAVE", "", "", 0) Then
            glbSQL = "CREATE TABLE MOLESTIA_GRAVE ("
            glbSQL &= "   ID int IDENTITY(1,1) NOT NULL,"
            glbSQL &= "   cdMatricula int NOT NULL,"
            glbSQL &= "   sqContrato smallint NOT NULL,"
            glbSQL &= "   DATA_LANCAMENTO datetime NOT NULL,"
            glbSQL &= "   DATA_INICIO datetime NOT NULL,"
            glbSQL &= "   DATA_FIM datetime NULL,"
            ' ID_MOV_ATO_LEGAL is a plain nullable int here with no foreign key, unlike the
            ' employee columns.
            glbSQL &= "   ID_MOV_ATO_LEGAL int NULL, "
            glbSQL &= "CONSTRAINT PK_MOLESTIA_GRAVE PRIMARY KEY (ID),"
            ' Rows must match an existing FUNCIONARIO by the pair cdMatricula and sqContrato.
            glbSQL &= "CONSTRAINT [FK_MOL_GRAVE-FUNCIONARIO] FOREIGN KEY (cdMatricula, sqContrato) REFERENCES FUNCIONARIO (cdMatricula, sqContrato))"

            If Not (supExecutaSQL(glbSQL, adExecuteNoRecords, glbDatabaseEmpresaODBC)) Then
                subTrataErro()
                GoTo TrataSaida
            End If
        End If

        ' Also reached when the table already exists, so a rerun returns True without touching it.
        locErro = True

TrataSaida:
        TabelaMolestiaGrave = locErro

    End Function
    Private Function TabelaMovimentoAtoLegal() As Boolean
        Dim locErro As Boolean = False

        ' ID is added as an identity, so SQL Server numbers every existing row when the column is
        ' created.
        If Not AuditaBaseDados_AuditaDB("GP", "MovimentoAtoLegal", "ID", "L", 1) Then
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD ID int IDENTITY(1,1) NOT NULL"
            If Not (supExecutaSQL(glbSQL, adExecuteNoRecords, glbDatabaseEmpresaODBC)) Then
                subTrataErro()
                GoTo TrataSaida
            End If
        End If

        ' The insert below runs only when code 12 is absent, so this row is never duplicated.
        glbSQL = " SELECT cdTabela FROM MovimentoAtoLegalTipoTabela  "
        glbSQL &= " WHERE cdTabela = 12 "

        If Not supExisteSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
            glbSQL = "INSERT INTO MovimentoAtoLegalTipoTabela (cdTabela,dsTabela)"
            glbSQL &= "Values (12,'Moléstia Grave')"

            If Not (supExecutaSQL(glbSQL, adExecuteNoRecords, glbDatabaseEmpresaODBC)) Then
                subTrataErro()
                GoTo TrataSaida
            End If

        End If

        locErro = True

TrataSaida:
        TabelaMovimentoAtoLegal = locErro

    End Function
    Private Function TabelaEntidadeExterna() As Boolean
        Dim locErro As Boolean = False

        ' The column is filled with 1 only in the run that creates it; on later runs, existing
        ' values are not overwritten.
        If Not AuditaBaseDados_AuditaDB("GP", "ENTIDADEEXTERNA", "TIPO_ENTIDADE", "N", 1) Then
            glbSQL = "ALTER TABLE ENTIDADEEXTERNA ADD TIPO_ENTIDADE smallint"
            If Not (supExecutaSQL(glbSQL, adExecuteNoRecords, glbDatabaseEmpresaODBC)) Then
                subTrataErro()
                GoTo TrataSaida
            End If
            glbSQL = "UPDATE ENTIDADEEXTERNA SET TIPO_ENTIDADE = 1"
            If Not (supExecutaSQL(glbSQL, adExecuteNoRecords, glbDatabaseEmpresaODBC)) Then
                subTrataErro()
                GoTo TrataSaida
            End If
        End If

        locErro = True

TrataSaida:
        TabelaEntidadeExterna = locErro

    End Function
    ''' <summary>
    ''' Returns True when the 2017 CRMODELOPADRAO row already exists, or after it is inserted and
    ''' loaded. It also returns True when the extraction yields no file, leaving the new row without
    ''' model content. Returns False only when the insert or the reload fails.
    ''' </summary>
    Private Function ModelosComprovanteRendimentosPadrao2018() As Boolean
        Dim locDirTemp As String = ""
        Dim locErro As Boolean = False

        Dim snapAux As DAORecordset

        glbSQL = "SELECT TOP 1 DS_MODELO_COMPROVANTERENDIMENTOS FROM COMPROVANTERENDIMENTOS_MODELOS "
        glbSQL &= " Where NR_ANO_COMPROVANTERENDIMENTOS = 2017 And DS_MODELO_COMPROVANTERENDIMENTOS = '" & "CRMODELOPADRAO" & "'"
        If Not (supExisteSQL(glbSQL, 0, glbDatabaseEmpresaODBC)) Then

            ' Faz o Insert e o snapshot

            glbSQL = "INSERT INTO COMPROVANTERENDIMENTOS_MODELOS (NR_ANO_COMPROVANTERENDIMENTOS, DS_MODELO_COMPROVANTERENDIMENTOS) "
            glbSQL &= "VALUES (2017, '" & "CRMODELOPADRAO" & "')"
            If Not (supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)) Then
                subTrataErro()
                GoTo TrataSaida
            End If
            ' The temporary file path is this folder followed by the model name read back from the
            ' new row.
            locDirTemp = DiretorioTemp()

            'Carrega o arquivo se não achar sae!

            glbSQL = "SELECT DS_MODELO_COMPROVANTERENDIMENTOS, MD_MODELO_COMPROVANTERENDIMENTOS "
            ' MAX(ID) over the whole table, filtered to 2017, picks the row just inserted,
            ' provided no later row has a higher ID.
            glbSQL &= "FROM COMPROVANTERENDIMENTOS_MODELOS WHERE (ID = (SELECT MAX(PCR2.ID) FROM COMPROVANTERENDIMENTOS_MODELOS PCR2)) AND NR_ANO_COMPROVANTERENDIMENTOS = 2017"

            ' A dynamic recordset is used because the row is edited below.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynamic, glbPlataforma, snapAux) Then
                subTrataErro()
                GoTo TrataSaida
            End If
            If Not snapAux.EOF Then
                locDirTemp &= snapAux("DS_MODELO_COMPROVANTERENDIMENTOS").Value

                ' The resource named CR2017_V1 is written to the temporary path; when the
                ' extraction returns False the row is left unchanged.
                If (ExtrairArquivoRes(locDirTemp, "CR2017_V1")) Then

                    If (vb6.Dir6(locDirTemp, FileAttribute.Normal) = "") Then
                        ModelosComprovanteRendimentosPadrao2018 = True
                        Exit Function
                    End If

                    ' The extracted file is stored into the MD_ column of the same row, and the
                    ' change is saved with Update.
                    snapAux.Edit()
                    supGravaArquivoBanco(locDirTemp, snapAux("MD_MODELO_COMPROVANTERENDIMENTOS"))
                    snapAux.Update(1, False)

                    ' A failure to delete the temporary file is ignored; On Error GoTo 0 then
                    ' turns this function's error handling back off.
                    On Error Resume Next

                    Kill(locDirTemp)

                    On Error GoTo 0

                End If
            End If
            snapAux.Close()

        End If
        locErro = True

TrataSaida:
        ModelosComprovanteRendimentosPadrao2018 = locErro
    End Function
    ''' <summary>
    ''' Writes the failing statement still held in glbSQL, then the current Err number and text, to
    ''' locFile. It must be called before glbSQL is reassigned.
    ''' </summary>
    Private Sub subTrataErro()
        vbf.FilePrintLine6(locFile, glbSQL)
        vbf.FilePrintLine6(locFile, "Erro: " & VB.Err.Number & " - " & VB.Err.Description)
    End Sub

End Module
