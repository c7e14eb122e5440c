' Writes the monthly RESPINF.CSV and CONSID.CSV export files into glfDiretorio, and seeds a new
' competence in TCMG_COMPETENCIA by copying the previous month's row and its linked item lists.
' Each file generator takes a free file handle, opens the file in Output mode, writes its lines
' and closes the handle. RESPINF stops before writing its data line when Critica holds any
' blocking critique for the responsible person. The copy runs only when the current competence has
' no row yet. Its inserts share one transaction, which is committed only after every step succeeds
' and is otherwise rolled back.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Friend Class clsSicom2017
    Implements ISicomGera

#Region "Geração"
    ''-----------------------------------------------------------------------
    ''- 1. Funcão : mGeraRespInf
    ''-----------------------------------------------------------------------
    Public Function mGeraRespinf(ByVal parExercicio As Short, ByVal parMes As Short, ByVal parnmTabela As String, ByVal dadosSelecaoFuncionario As Seleciona) As Short
    Dim lngArquivoRespinf As Short
    Dim glbSQL As String
    Dim tblRespinf As DAORecordset
    Dim strData As String
    Dim RespEntreDatas as string

        ' The result starts as RET_OK. Success returns -1, validation problems return RET_ERRO and
        ' a failed query returns -99.
        mGeraRespinf = CInt(RET_OK)
        RespEntreDatas=""
        
        ' Only the "T" filtering option produces the file. Any other option skips everything,
        ' writes no file and returns RET_OK.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then

            ' Day 1 of the competence month. It is used in the critique message and as the start
            ' of the reported period.
            strData = VB6Methods.Format6("01/" & parMes & "/" & parExercicio, "dd/mm/yyyy", 0, 0)
            lngArquivoRespinf = CShort(VB6FileMethods.FreeFile6(0))
            ' Output mode recreates the file, so earlier contents are lost even when a critique
            ' later stops generation.
            VB6FileMethods.FileOpen6(lngArquivoRespinf, glfDiretorio & "\RESPINF.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            ' With TOP 1 and ORDER BY dtFinal DESC, only the row with the latest end of validity
            ' is used when the joins yield several. The company code is inlined as a literal
            ' column.
            glbSQL = " SELECT TOP 1 " & glbCdEmpresa & " as cdEmpresa, R.ID, R.DT_INICIO_VIGENCIA as dtInicio, R.DT_FINAL_VIGENCIA as dtFinal,"
            glbSQL = glbSQL & " P.nmPessoa as NomeResponsavel, P.NrIdentidade as cartIdent, P.NmOrgaoIdentidade as orgEmissorCi, P.nrCPF as cpf, P.sgEstadoIdentidade, TBL.TIPODOCUMENTO, TBL.NRODOCUMENTO "
                     
           glbSQL = glbSQL & " FROM TCMG_RESPONSAVEL R"
           glbSQL = glbSQL & " INNER JOIN PESSOA P"           
                   
            glbSQL = glbSQL & " ON R.ID_PESSOA_RESPONSAVEL = P.CdPessoa"
            ' The work table lives in the database named by NomeDatabaseGPWork. Joining it by
            ' person supplies the document type and number.
            glbSQL = glbSQL & " INNER JOIN " & NomeDatabaseGPWork & ".DBO." & parnmTabela & " TBL"
            glbSQL = glbSQL & " ON TBL.cdPessoa = P.CdPessoa"

            ' The responsible record is chosen by IdResponsavel, not by any parameter of this
            ' function.
            glbSQL = glbSQL & " WHERE R.id = " & IdResponsavel

            glbSQL = glbSQL & " ORDER BY dtFinal DESC"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, tblRespinf) = CInt(RET_OK) Then
                ' No matching row means nothing is configured for this company and month, so a
                ' blocking critique is recorded.
                If tblRespinf.EOF Then
                    Critica.AdicionarCriticaImpeditiva(Critica.RESPINF, "O responsável (empresa " & glbCdEmpresa & ") (data " & strData & ") não foi parametrizado")
                    mGeraRespinf = CInt(RET_ERRO)
                    GoTo Errotrap
                Else
                    
                    ' The validator records its problems under the RESPINF category. The check
                    ' that follows stops before anything is written.
                    Critica.ValidarCamposRESPINF(tblRespinf)
            
                    If Critica.ExisteCritica(Critica.RESPINF) Then
                        mGeraRespinf = CInt(RET_ERRO)
                        GoTo Errotrap
                    End If
                
                    ' Document type 1 writes the CPF zero-padded to 11 digits, so "123" becomes
                    ' "00000000123". Any other type writes the document number, trimmed and cut to
                    ' 14 characters.
                    If tblRespinf("tipoDocumento").Value = 1 Then
                        RespEntreDatas = VB6Methods.Format6(Trim(tblRespinf("cpf").Value), "00000000000", 0, 0) & ";"
                    Else
                        RespEntreDatas = Left(Trim(tblRespinf("nroDocumento").Value), 14) & ";"
                    End If

                    ' The line layout is document;start;end, with both dates as ddmmyyyy.
                    RespEntreDatas = RespEntreDatas & VB6Methods.Format6(strData, "ddmmyyyy", 0, 0) & ";"

                    ' The last day of the month comes from adding one month to day 1 and then
                    ' subtracting a day. For example, 01/04 becomes 01/05 and then 30/04, written
                    ' as "3004" plus the year.
                    RespEntreDatas = RespEntreDatas & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, strData)), "ddmmyyyy", 0, 0)

                    VB6FileMethods.FilePrintLine6(lngArquivoRespinf, RespEntreDatas)

                    VB6FileMethods.FileClose6(lngArquivoRespinf)

                    ' This path exits before Errotrap, which is why the file is closed just above.
                    mGeraRespinf = -1
                    Exit Function
                  End If
            Else
                ' When the recordset cannot be created, the translated error is shown and the code
                ' falls through into Errotrap, which closes the output file.
                supRollback()
                supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical + vbOKOnly)
                mGeraRespinf = -99
            End If

' This is the shared exit for the critique paths and the query failure.
Errotrap:
            VB6FileMethods.FileClose6(lngArquivoRespinf)
            'Fecha recordSet
            If tblRespinf.EOF = False Then
                tblRespinf.Close()
            End If
        End If
        Exit Function
    End Function

    Public Function mGeraCONSID() As Short
        Dim lngArquivoconsid As Short

        Dim strLinha As String

        mGeraCONSID = CInt(RET_OK)

        ' FreeFile6 supplies a handle not currently in use.
        lngArquivoconsid = CShort(VB6FileMethods.FreeFile6(0))
        strLinha = ""

        VB6FileMethods.FileOpen6(lngArquivoconsid, glfDiretorio & "\CONSID.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' The file always holds the single fixed line "99".
        strLinha = "99"

        VB6FileMethods.FilePrintLine6(lngArquivoconsid, strLinha)

        VB6FileMethods.FileClose6(lngArquivoconsid)
    End Function

    Public Function CopiaDadosCompetenciaAnterior() As Boolean Implements ISicomGera.CopiaDadosCompetenciaAnterior

        ' Any runtime error jumps to the rollback, and the function returns False.
        On Error GoTo ERROTRAP

        Dim lngOldIDTCMGCOMPETENCIA As Short
        Dim lngNewIDTCMGCOMPETENCIA As Short

        CopiaDadosCompetenciaAnterior = False

        Dim dbsCompetencia As DAORecordset

        'Trinca se já há dados a copiar
        If supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" & " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, dbsCompetencia) = CInt(RET_OK) Then
            ' If a row already exists for the current competence, the function returns False
            ' without copying anything. The caller cannot tell this case apart from a failure by
            ' the return value alone.
            If dbsCompetencia.EOF = False Then
                dbsCompetencia.Close()
                Exit Function
            Else
                dbsCompetencia.Close()
                'Inicia transação para copiar os dados da competencia (se existir) do mês anterior

                supBeginTrans()

                'Copia dados de competencia (se existir) do mês anterior
                If supCreateRecordset("INSERT INTO TCMG_COMPETENCIA (" &
                                        "  DT_COMPETENCIA," &
                                        "  VL_TETOREMUNERATORIO," &
                                        "  DS_JUSTIFICATIVA" &
                                        ")" &
                                        " SELECT " &
                                        " #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#" &
                                        ", VL_TETOREMUNERATORIO, DS_JUSTIFICATIVA FROM TCMG_COMPETENCIA" &
                                        " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("M", -1, glfdtCompetencia), "MM/DD/YYYY", 0, 0) & "# ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = CInt(RET_OK) Then

                    'Copia ID
                    If supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" & " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("M", -1, glfdtCompetencia), "MM/DD/YYYY", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, dbsCompetencia) = CInt(RET_OK) Then
                        If dbsCompetencia.EOF = False Then
                            ' If the previous month has no row, the old ID keeps its default of 0.
                            ' The item copies below then select rows whose key is 0.
                            lngOldIDTCMGCOMPETENCIA = CShort(Val(dbsCompetencia("ID").Value))
                        End If
                        dbsCompetencia.Close()

                        'Copia ID
                        If supCreateRecordset("SELECT ID FROM TCMG_COMPETENCIA" & " WHERE DT_COMPETENCIA = #" & VB6Methods.Format6(glfdtCompetencia, "MM/DD/YYYY", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, dbsCompetencia) = CInt(RET_OK) Then
                            If dbsCompetencia.EOF = False Then
                                ' The insert does not return the new key. The ID is read from the
                                ' first row matching the current competence date.
                                lngNewIDTCMGCOMPETENCIA = CShort(Val(dbsCompetencia("ID").Value))
                            End If
                            dbsCompetencia.Close()

                            'Copia verbas de remuneração, caso exista de competencia anterior
                            glbSQL = "INSERT INTO TCMG_VERBA_REMUNERACAO ("
                            ' Remuneration items are copied with their foreign key pointed at the
                            ' new competence, keeping the verba and remuneration type codes.
                            glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
                            glbSQL = glbSQL & "CD_VERBA, "
                            glbSQL = glbSQL & "CD_TIPOREMUNERACAOTCE) "
                            glbSQL = glbSQL & " SELECT "
                            glbSQL = glbSQL & lngNewIDTCMGCOMPETENCIA
                            glbSQL = glbSQL & ", CD_VERBA , CD_TIPOREMUNERACAOTCE "
                            glbSQL = glbSQL & " FROM TCMG_VERBA_REMUNERACAO WHERE FK_TCMG_COMPETENCIA = " & lngOldIDTCMGCOMPETENCIA
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = CInt(RET_OK) Then

                                'Copia verbas de desconto, caso exista de competencia anterior
                                glbSQL = "INSERT INTO TCMG_VERBA_DESCONTO ("
                                ' Discount items are copied the same way, keeping the verba and
                                ' discount type codes.
                                glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
                                glbSQL = glbSQL & "CD_VERBA,"
                                glbSQL = glbSQL & "CD_TIPODESCONTOTCE) "
                                glbSQL = glbSQL & " SELECT "
                                glbSQL = glbSQL & lngNewIDTCMGCOMPETENCIA
                                glbSQL = glbSQL & ", CD_VERBA "
                                glbSQL = glbSQL & ", CD_TIPODESCONTOTCE"

                                glbSQL = glbSQL & " FROM TCMG_VERBA_DESCONTO WHERE FK_TCMG_COMPETENCIA = " & lngOldIDTCMGCOMPETENCIA

                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = CInt(RET_OK) Then

                                    'Copia competencia do teto de remuneração, caso exista de competencia anterior

                                    glbSQL = "INSERT INTO TCMG_VERBA_DEDUCOES_TETO_REMUN ("
                                    ' Ceiling-deduction items carry only the verba code besides
                                    ' the foreign key.
                                    glbSQL = glbSQL & "FK_TCMG_COMPETENCIA,"
                                    glbSQL = glbSQL & "CD_VERBA)"
                                    glbSQL = glbSQL & " SELECT "
                                    glbSQL = glbSQL & lngNewIDTCMGCOMPETENCIA
                                    glbSQL = glbSQL & ", CD_VERBA "
                                    glbSQL = glbSQL & " FROM TCMG_VERBA_DEDUCOES_TETO_REMUN WHERE FK_TCMG_COMPETENCIA = " & lngOldIDTCMGCOMPETENCIA

                                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = CInt(RET_OK) Then
                                        'Copia com sucesso, portanto efetiva transação
                                        supCommitTrans()
                                        ' True is returned only here, after the commit.
                                        CopiaDadosCompetenciaAnterior = True
                                        Exit Function
                                    End If
                                    
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

' Any failed step or runtime error lands here. The rollback undoes partial inserts, and the result
' stays False.
ERROTRAP:
        supRollback()
        Exit Function

    End Function

   
#End Region

End Class
