' Provides attachment-form support: grid column and mode enums, shell interop structures, TCE flag
' validation, a read-only measurement entry point, extraction of a stored file to a temporary
' path, and detection of changes to TCE-flagged attachments. Validation and file extraction read
' the current row of glfAnexos, so the caller must position that cursor first.
' VerificaAlteracaoTCEMG walks every glfAnexos row and compares it with its match in glfAnexosOLD
' before requesting a retification.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports SULibrary.modSULIB
Imports SUControls.modSUControls
Imports [AS].PainelProcesso
Imports Torravo.LC.modLCValidaRecebimentoDocEletronico
Imports Newtonsoft.Json
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmAnexosLC
    Inherits SUControls.SUForm


    Public Enum enuTab
        INCLUSAO = 0
        CONSULTA = 1
    End Enum

    ''' <summary>
    ''' AmbienteIntegradoMedicao sets Visualizacao, the mode used when the form only displays
    ''' existing attachments.
    ''' </summary>
    Public Enum enuMetodoGravacao
        BANCO = 1
        Container = 2
        Visualizacao = 3
    End Enum

    ''' <summary>
    ''' módulo de integração 1Doc
    ''' </summary>
    Private Class clsArquivoEnviar
        Public IDDocumento As Integer
        Public NomeArquivo As String
        Public Chave As String
        Public Compactado As Boolean
        Public Status As EnumStatusDocumentoDigital
        Public Documento As clsEnvioDocumentoDigital
    End Class

    ''' <summary>
    ''' The fixed-length strings are created only by InitializeUDT, with 260 and 80 characters, so
    ''' build instances with New(True) rather than the default value.
    ''' </summary>
    Friend Structure SHFILEINFO
        Implements ICloneable

        Public hIcon As Integer
        Public iIcon As Integer
        Public dwAttributes As Integer
        Public szDisplayName As VB6FixedString
        Public szTypeName As VB6FixedString

        ''' <summary>
        ''' The argument is ignored; a VB structure cannot declare a parameterless constructor, so
        ''' this overload exists only to run InitializeUDT.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            szDisplayName = New VB6FixedString(260)
            szTypeName = New VB6FixedString(80)
        End Sub

        Public Function Clone() As SHFILEINFO
            ' Assigning Me copies the value fields but not the VB6FixedString objects, so the next
            ' two lines clone them to keep the copy independent.
            Dim copia As SHFILEINFO = Me
            copia.szDisplayName = szDisplayName.Clone()
            copia.szTypeName = szTypeName.Clone()
            Return copia
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    Friend Structure BrowseInfo
        Public hwndOwner As Integer
        Public pIDLRoot As Integer
        Public pszDisplayName As Integer
        Public lpszTitle As Integer
        Public ulFlags As Integer
        Public lpfnCallback As Integer
        Public lParam As Integer
        Public iImage As Integer
    End Structure

    ''' <summary>
    ''' Values after COL_ASSINALADO auto-increment, so DS_FASE is 2 and DT_INCLUSAO is 10;
    ''' IN_PUBLICA_TB then jumps to 14, so columns 11 to 13 have no name here.
    ''' </summary>
    Public Enum enuColConsulta
        COL_ASSINALADO = 1
        DS_FASE
        CD_TIPO_DOCUMENTO
        CD_FORNECEDOR
        FK_EVENTO
        DS_DOCUMENTO
        NM_ARQUIVO
        DT_ARQUIVO
        NR_TAMANHO
        DT_INCLUSAO
        IN_PUBLICA_TB = 14
        FL_ENVIAR_TCE = 15
    End Enum

    ''' <summary>
    ''' Auto-numbered from 1, so DS_EXTENSAO is 10, FL_ENVIAR_TCE is 18 and IMG_INFORMACOES is 20.
    ''' </summary>
    Public Enum enuColDocs
        COL_ASSINALADO = 1
        CD_TIPO_DOCUMENTO
        DS_TIPO_DOCUMENTO
        DS_FASE_TCE
        FK_EVENTO
        DS_EVENTO
        CD_FORNECEDOR
        DS_DOCUMENTO
        NM_ARQUIVO
        DS_EXTENSAO
        DT_ARQUIVO
        NR_TAMANHO
        DT_INCLUSAO
        NM_ARQUIVO_ORIGEM
        CD_USUARIO
        DT_GRAVACAO
        IN_PUBLICA_TB
        FL_ENVIAR_TCE
        STATUS
        IMG_INFORMACOES
    End Enum

    ''' <summary>
    ''' Validação da Prestação de Contas de Contratos Administrativos ao TCE-RS
    ''' </summary>
    Private Function funValidaFL_ENVIAR_TCE(ByRef parRetorno As String) As Boolean
        ' Returns False with the message in parRetorno at the first rule that fails, and True only
        ' after every rule passes; on an exception the message box is shown and the result stays
        ' False.
        Try
            funValidaFL_ENVIAR_TCE = False

            ' The per-row rules apply only when neither the commission nor the contract-addendum
            ' context is set; otherwise only the one-document limit is checked.
            If glfAnexoComissao Is Nothing And glfAnexoContAditivo Is Nothing Then

                If glfAnexos.FieldByName("CD_TIPO_DOCUMENTO").AsInteger = 0 Then
                    parRetorno = "Para efetuar a Prestação de Contas é obrigatório informar o Tipo de Anexo."
                    Exit Function
                End If

                If glfAnexos.FieldByName("DS_FASE_TCE").AsString = vbNullString Then
                    parRetorno = "Para efetuar a Prestação de Contas é obrigatório que o Tipo de Anexo informado possua a informação da Fase e Tipo de Anexo do TCE."
                    Exit Function
                End If

                ' An event is required only when the attachment type has a TCE event type, for
                ' example FK_TIPO_EVENTO_TCE 3 with FK_EVENTO 0 is rejected.
                If glfAnexos.FieldByName("FK_TIPO_EVENTO_TCE").AsInteger > 0 And glfAnexos.FieldByName("FK_EVENTO").AsInteger = 0 Then
                    parRetorno = "Para efetuar a Prestação de Contas deste Tipo de Anexo é obrigatório informar o Evento correspondente."
                    Exit Function
                End If

                If funValidaEnvioTCE(glfAnexos, True) Then
                    parRetorno = "Você já selecionou um documento com o mesmo Tipo/Evento e Nome. O TCE/RS permite o envio de apenas um dos arquivos."
                    Exit Function
                End If

                If glfAnexos.FieldByName("IN_ATIVO").AsInteger = 0 Then
                    parRetorno = "Não é permitido prestar contas de um tipo de anexo do TCE inativo."
                    Exit Function
                End If

            ElseIf glfAnexos.SumWhere("FL_ENVIAR_TCE", "1 = 1") > 1 Then
                ' SumWhere with the always-true condition "1 = 1" totals FL_ENVIAR_TCE over all
                ' rows, so two flagged rows give 2 and are rejected.
                parRetorno = "Conforme determinação do TCE/RS é permitido enviar apenas um documento anexo a comissão."
                Exit Function
            End If

            funValidaFL_ENVIAR_TCE = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    Sub AmbienteIntegradoMedicao(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parIdMedicao As Integer, ByVal parFormChamador As VB6Form)

        Dim lofASModal As New Global.[AS].Comum.clsFormModalMdi


        Try
            '-----------------------------------------------------------------------------------------
            'Inicialização das filas do form
            glfNrProcesso = 0
            ' The process fields are cleared before assignment; the origin FiltroMedicao and the
            ' Visualizacao mode determine how the rest of the form behaves.
            glfDtAnoProcesso = 0
            glfIDMedicao = 0
            glfDtAnoProcesso = pardtAnoProcesso
            glfNrProcesso = parNrProcesso
            glfIDMedicao = parIdMedicao
            glfOrigemChamada = enuOrigemChamada.FiltroMedicao
            glfMetodoGravacao = enuMetodoGravacao.Visualizacao

            'Carrega o Grid com as Fases
            Call subCarregaGridFases()


            supVoltaCampo(trgFases)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            sbbButtonBar.Buttons("Limpa").Visible = True

            ' Tab 0 is INCLUSAO in enuTab, so hiding it leaves only the consultation tab in this
            ' view.
            Dim base = DirectCast(tabPrincipal, VB6SSTab)
            base.TabVisible(0) = False

            ' The form is shown through clsFormModalMdi with the calling form passed first.
            lofASModal.ExibeFormulario(parFormChamador, Me, Nothing, Nothing, Nothing)



        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Function LeDocumentoEGravaNoDiretorio(ByVal Id As Long, ByVal arquivoCompactado As Boolean) As String
        Dim lsSQL As String = String.Empty
        Dim locArquivoZip As String = String.Empty
        Dim NomeArquivo As String = String.Empty

        LeDocumentoEGravaNoDiretorio = String.Empty
        NomeArquivo = String.Empty
        locArquivoZip = String.Empty


        ' Fetches the stored file contents for the DOCUMENTO_ANEXO id given, through its
        ' FK_ARQUIVO link to ARQUIVO.
        lsSQL = "  SELECT A.SB_ARQUIVO  "
        lsSQL = lsSQL & "  FROM ARQUIVO AS A "
        lsSQL = lsSQL & "  INNER JOIN DOCUMENTO_ANEXO AS D  "
        lsSQL = lsSQL & "  ON D.FK_ARQUIVO = A.PKID "
        lsSQL = lsSQL & " WHERE D.PKID = " & Id

        ' A compressed file is first written to TEMPLC.zip in the temp folder, and the entry named
        ' in NM_ARQUIVO of the current row is then extracted; a stale zip is deleted first and
        ' errors there, such as a missing file, are ignored.
        If arquivoCompactado Then
            'delete arquivo zip
            On Error Resume Next
            Kill(locDiretorioTEMP & "TEMPLC.zip")
            On Error GoTo 0

            locArquivoZip = ArquivoBancoDadosLer(lsSQL, "sb_Arquivo", locDiretorioTEMP & "TEMPLC.zip")

            ' The name is "TEMPLC" followed by a 14-digit timestamp and a number from 1 to 32000,
            ' since Rnd returns values in [0, 1), then the row's extension, so repeated calls
            ' produce different files.
            NomeArquivo = locDiretorioTEMP & "TEMPLC" & Format6(Now, "mmddyyyyhhmmss", 0, 0) & Int(32000 * Rnd() + 1) & "." & glfAnexos.FieldByName("DS_EXTENSAO").AsString

            ArquivoDescompacta(locArquivoZip, glfAnexos.FieldByName("NM_ARQUIVO").AsString, NomeArquivo)
        Else
            ' Uncompressed files are written directly under a name built the same way, and the
            ' path returned by ArquivoBancoDadosLer becomes the result.
            NomeArquivo = ArquivoBancoDadosLer(lsSQL, "sb_Arquivo", locDiretorioTEMP & "TEMPLC" & Format6(Now, "mmddyyyyhhmmss", 0, 0) & Int(32000 * Rnd() + 1) & "." & glfAnexos.FieldByName("DS_EXTENSAO").AsString)
        End If

        LeDocumentoEGravaNoDiretorio = NomeArquivo

    End Function

    ''' <summary>
    ''' Verifica se houve alteração em anexos que já foram enviados ao TCE-MG
    ''' </summary>
    Private Sub VerificaAlteracaoTCEMG()

        Dim teveAlteração As Boolean = False
        Dim houveRemocaoFlag As Boolean = False

        ' Compares the current value with the original row through Object.Equals, so two Nothing
        ' values count as equal; any difference marks the change as a removal.
        Dim compararCampo = Sub([field] As String)
                                If Not Object.Equals(glfAnexos.FieldByName([field]).Value, glfAnexosOLD.FieldByName([field]).Value) Then
                                    houveRemocaoFlag = True
                                End If
                            End Sub

        ' The loop leaves glfAnexos at EOF, so the previous cursor position is not kept.
        glfAnexos.MoveFirst()

        While Not glfAnexos.EOF

            Dim ID As Integer = glfAnexos.FieldByName("PKID_Documento").AsInteger

            ' An ID of 0 marks a row not yet saved; if it is flagged for the TCE, that is a plain
            ' change.
            If ID = 0 Then
                If glfAnexos.FieldByName("FL_ENVIAR_TCE").AsBoolean = True Then
                    teveAlteração = True
                End If
            Else
                ' Every saved row must exist in the original copy; otherwise the exception leaves
                ' this method, since nothing here catches it.
                If Not glfAnexosOLD.Locate("PKID_Documento", ID) Then
                    Throw New Exception("Anexo não localizado na memória original")
                End If

                ' Rows are compared only if they are flagged now or were flagged before;
                ' unflagging a previously sent attachment changes FL_ENVIAR_TCE and so counts as a
                ' removal.
                If glfAnexos.FieldByName("FL_ENVIAR_TCE").AsBoolean = True OrElse
                    glfAnexosOLD.FieldByName("FL_ENVIAR_TCE").AsBoolean Then
                    compararCampo("CD_TIPO_DOCUMENTO")
                    compararCampo("FL_ENVIAR_TCE")
                End If
            End If

            glfAnexos.MoveNext()

        End While

        If teveAlteração Or houveRemocaoFlag Then


            ' Retificacao_Remocao is used when any compared field differed; a newly flagged row
            ' alone yields Retificacao.
            Dim tipoEvento = If(houveRemocaoFlag, enuEventoFuncionalidade.Retificacao_Remocao, enuEventoFuncionalidade.Retificacao)

            'Verifica Retificação para o Tribunal de Contas de Minas Gerais
            clsSrv_Sicom_Modulo_Edital.VerificaRetificacao(modLCLIB.clsProcesso.PKID,
                                                           tipoEvento,
                                                           enuFuncionalidade.Anexos)


        End If

    End Sub

End Class
