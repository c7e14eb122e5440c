' Shared helpers for the program's VB6-style forms and its database. Two routines prepare a form:
' one sets default system colors by control type, and the other assigns help context ids based on
' glbContextIDFuncao. One function looks up a supplier's nmFantasia. Two routines query for
' inconsistent records, ask the user, write a fixed-width text report to the application folder
' and open it with the associated application. The last function decrypts a file through
' supDescriptografaXORArray. The query routines all overwrite the global glbSQL, and most errors
' are shown through supSMsgBox with the translated Err text.
Imports VBLibrary
Imports VisualBasic6_Support
Imports [AS].Comum.modXLIB
Imports SULibrary.modSULIB
Imports SUControls
Imports SULibrary.modSUSQL
Imports SULibrary.modSUCRYPTO

Partial Public Module modLCLIB


#Region "LC.Comum"


    ''' <summary>
    ''' Ajusta propriedades dos controles do form (ForeColor, BackColor)
    ''' passado como parametro
    ''' </summary>
    ''' <param name="parTela">Instancia do formulario a ser ajustado</param>
    ''' <remarks>para evitar o ajuste deve-se entrar na propriedade Tag do controle e informar "NaoAjusta" ,sem as aspas</remarks>
    Public Sub subAjustaPropriedadesPadrao(ByVal parTela As VB6Form)

        ' Short loop index over Controls6. An empty collection gives an upper bound of -1, so the
        ' loop body never runs.
        Dim iytermo As Short

        ''forms
        parTela.ForeColor = SystemColors.ControlText
        ' The form itself gets the standard control colors first. Each child control is then
        ' recolored by its type below.
        parTela.BackColor = SystemColors.Control

        ' The type checks form one ElseIf chain, so only the first matching type applies, and
        ' controls of any unlisted type keep their current colors.
        For iytermo = 0 To parTela.Controls6.Count - 1
            If TypeOf parTela.Controls6.Item(iytermo) Is VB6Label Then
                ' Only labels honor the "NaoAjusta" Tag opt-out. Every other listed control type
                ' is recolored whatever its Tag holds.
                If parTela.Controls6.Item(iytermo).Tag <> "NaoAjusta" Then
                    parTela.Controls6.Item(iytermo).BackColor = SystemColors.ButtonFace
                    parTela.Controls6.Item(iytermo).ForeColor = SystemColors.ControlText
                End If
            ElseIf TypeOf parTela.Controls6.Item(iytermo) Is VB6TextBox Then
                ' Text boxes and list boxes get the Control background with WindowText foreground.
                ' Combo boxes and SUMask get the Window background instead.
                parTela.Controls6.Item(iytermo).BackColor = SystemColors.Control
                parTela.Controls6.Item(iytermo).ForeColor = SystemColors.WindowText
            ElseIf TypeOf parTela.Controls6.Item(iytermo) Is VB6ListBox Then
                parTela.Controls6.Item(iytermo).BackColor = SystemColors.Control
                parTela.Controls6.Item(iytermo).ForeColor = SystemColors.WindowText
            ElseIf TypeOf parTela.Controls6.Item(iytermo) Is VB6FrameNoBorder Then
                ' Borderless frames and picture boxes only have their background changed. Their
                ' ForeColor is left as is.
                parTela.Controls6.Item(iytermo).BackColor = SystemColors.ButtonFace
            ElseIf TypeOf parTela.Controls6.Item(iytermo) Is VB6PictureBox Then
                parTela.Controls6.Item(iytermo).BackColor = SystemColors.ButtonFace
            ElseIf TypeOf parTela.Controls6.Item(iytermo) Is VB6SSCheck Then
                ' SS check boxes and SS options only receive ForeColor. Plain option buttons
                ' further down also get a ButtonFace background.
                parTela.Controls6.Item(iytermo).ForeColor = SystemColors.ControlText
            ElseIf TypeOf parTela.Controls6.Item(iytermo) Is VB6SSOption Then
                parTela.Controls6.Item(iytermo).ForeColor = SystemColors.ControlText
            ElseIf TypeOf parTela.Controls6.Item(iytermo) Is VB6OptionButton Then
                parTela.Controls6.Item(iytermo).ForeColor = SystemColors.ControlText
                parTela.Controls6.Item(iytermo).BackColor = SystemColors.ButtonFace
            ElseIf TypeOf parTela.Controls6.Item(iytermo) Is VB6SSPanel Then
                parTela.Controls6.Item(iytermo).ForeColor = SystemColors.ControlText
                parTela.Controls6.Item(iytermo).BackColor = SystemColors.ButtonFace
                ' Panels additionally get FloodColor set to ButtonFace, matching their background.
                parTela.Controls6.Item(iytermo).FloodColor = SystemColors.ButtonFace
            ElseIf TypeOf parTela.Controls6.Item(iytermo) Is VB6ComboBox Then
                parTela.Controls6.Item(iytermo).BackColor = SystemColors.Window
                parTela.Controls6.Item(iytermo).ForeColor = SystemColors.WindowText
            ElseIf TypeOf parTela.Controls6.Item(iytermo) Is SUMask Then
                parTela.Controls6.Item(iytermo).BackColor = SystemColors.Window
                ' SUMask takes two distinct background properties: BackColor is set to Window and
                ' BackgroundColor to ButtonFace.
                parTela.Controls6.Item(iytermo).BackgroundColor = SystemColors.ButtonFace
                parTela.Controls6.Item(iytermo).ForeColor = SystemColors.ControlText
            End If
        Next iytermo

    End Sub

    ''' <summary>
    ''' Inclui/altera o help topic id referente a funcionalidade para os controles que
    ''' responderão pela aplicação.
    ''' </summary>
    Public Sub subPoeHelpContexIdObjetos(ByVal parForm As Object)


        ' Short index over the form's Controls6 collection.
        Dim iytermo As Short

        ' Only the assignment of the form's own HelpContextID is covered by TrataErro. After that,
        ' On Error Resume Next takes over.
        On Error GoTo TrataErro
        ''Seta o context id do form
        parForm.HelpContextID = glbContextIDFuncao

        'coloca topic cabeçalho nos botoes padraos
        On Error Resume Next
        ' Resume Next lets forms that lack any of these standard buttons pass silently. Zeroing
        ' the buttons makes the loop below give them exactly the form's id.
        parForm.CmdGrava.HelpContextID = 0
        parForm.cmdExclui.HelpContextID = 0
        parForm.cmdLimpa.HelpContextID = 0
        parForm.cmdFecha.HelpContextID = 0
        parForm.cmdImprime.HelpContextID = 0
        parForm.cmdAjuda.HelpContextID = 0

        For iytermo = 0 To parForm.Controls6.Count - 1

            ' Each control's id becomes the form id plus its current id, so designer-set ids act
            ' as offsets. With a form id of 500, a control set to 3 becomes 503 and a zeroed
            ' button becomes 500. A second call adds 500 again, giving 1003. Controls without the
            ' property are skipped by Resume Next.
            parForm.Controls6.Item(iytermo).HelpContextID = parForm.HelpContextID + parForm.Controls6.Item(iytermo).HelpContextID

        Next iytermo
        ' Restores default error handling before the normal exit.
        On Error GoTo 0

        Exit Sub

TrataErro:

        ' The handler resets the pointer first. A supVerificaErro result of 1 retries the failing
        ' statement, 2 calls supLimpaForm, and any other value just ends the sub.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Nothing)

        End Select


    End Sub
    Public Function funProcuranmFantasia(pcdFornecedor As Integer) As String

        Dim fornecedor_lrs As DAORecordset = Nothing

        Try

            ' An empty string is the result whenever the recordset cannot be created, no row
            ' matches, or an exception occurs.
            funProcuranmFantasia = ""

            ' The Integer code is concatenated directly into the SQL; for example, 42 yields "...
            ' WHERE cdFornecedor = 42".
            glbSQL = "SELECT nmFantasia FROM Fornecedor WHERE cdFornecedor = " & pcdFornecedor

            ' supCreateRecordset fills fornecedor_lrs through its last argument and returns False
            ' on failure. In that case the function leaves with "".
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_RECORDSET_2, glbPlataforma, fornecedor_lrs) Then
                Exit Function
            End If

            ' Only the first matching row is read. With no row, the empty default stands.
            If Not fornecedor_lrs.EOF Then
                funProcuranmFantasia = fornecedor_lrs!nmFantasia.Value
            End If

            fornecedor_lrs.Close()

        Catch ex As Exception
            ' Any exception is reported as a critical message, and the function still returns
            ' whatever value was assigned before it.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Public Sub subImprimeAtaComplementosOrgaoInconsistente(parForm As VB6Form)

        Dim rptTermo_lr As DAORecordset = Nothing

        Dim vl_strArquivo As String = ""
        Dim vl_strCaminho As String = ""
        Dim vl_intArquivo As Short
        Dim vl_strNomeArq As String = ""

        Try

            '--------------------------------------------------------------------------
            '   MONTA SELECT SQL
            '--------------------------------------------------------------------------
            glbSQL = "           SELECT DISTINCT"
            ' Joins atas to their RP complements on ata number and year, and to their process on
            ' number, type and year. DISTINCT removes repeated rows.
            glbSQL = glbSQL & "    ATARPCOMPLEMENTO.DTPUBLICACAO, ATA.DTANOATA, ATA.NRATA, "
            glbSQL = glbSQL & "    PROCESSOLICITATORIO.DTANOPROCESSO, "
            glbSQL = glbSQL & "    PROCESSOLICITATORIO.NRPROCESSO, ATARPCOMPLEMENTO.DSVEICULOPUBLICACAO "
            glbSQL = glbSQL & "  FROM "
            glbSQL = glbSQL & "    ATA, ATARPCOMPLEMENTO, PROCESSOLICITATORIO "
            glbSQL = glbSQL & "  WHERE  "
            glbSQL = glbSQL & "    ATA.NRATA = ATARPCOMPLEMENTO.NRATA AND "
            glbSQL = glbSQL & "    ATA.DTANOATA = ATARPCOMPLEMENTO.DTANOATA AND "
            glbSQL = glbSQL & "    ATA.NRPROCESSO = PROCESSOLICITATORIO.NRPROCESSO AND "
            glbSQL = glbSQL & "    ATA.CDTIPOPROCESSO = PROCESSOLICITATORIO.CDTIPOPROCESSO AND "
            glbSQL = glbSQL & "    ATA.DTANOPROCESSO = PROCESSOLICITATORIO.DTANOPROCESSO AND "
            ' The date is compared against a string literal, so how it is read depends on the
            ' database's date format.
            glbSQL = glbSQL & "    ATA.DTATA  >= '01/01/2013' AND "
            glbSQL = glbSQL & "    ATARPCOMPLEMENTO.DSVEICULOPUBLICACAO IS NOT NULL AND "
            ' Only complements with both a publication vehicle and a publication date qualify.
            glbSQL = glbSQL & "    ATARPCOMPLEMENTO.DTPUBLICACAO IS NOT NULL "
            '--------------------------------------------------------------------------
            '   CRIA RECORDSET CONFORME SELECT SQL
            '--------------------------------------------------------------------------

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_RECORDSET_2, glbPlataforma, rptTermo_lr) Then
                ' If the query cannot be opened, the routine leaves without any message to the
                ' user.
                Exit Sub

            End If

            '--------------------------------------------------------------------------
            '   VERIFICA SE FOI ENCONTRADO ALGUM TERMO QUE CORRESPONDA AOS PARAMETROS
            '--------------------------------------------------------------------------

            If rptTermo_lr.RecordCount > 0 Then
                ' The record count is shown in the prompt. The report file is written only when
                ' the user answers Yes.
                If supFMsgBox("Atenção, foram encontradas  " & rptTermo_lr.RecordCount & "  Complementos de Ata com Órgão de Publicação Oficial inconsitentes" + Chr(13) + Chr(13) + "Podem haver mais registros com o mesmo problema, porém não foi possível listar todos no arquivo. Deseja visualizar o arquivo ?", vbYesNo + vbQuestion, 0) = vbYes Then
                    '-----------------Arquivo txt ----------------'

                    If Right(App6.Path, 1) = "\" Then
                        ' The path is made to end in a backslash so the file name can be appended
                        ' directly.
                        vl_strCaminho = App6.Path
                    Else
                        vl_strCaminho = App6.Path & "\"
                    End If

                    ' File number 1 is fixed here and is also passed literally to FileOpen6, so
                    ' both must stay equal.
                    vl_intArquivo = 1

                    vl_strNomeArq = "ListaAtasSemPublicacao.txt"

                    'abre o arquivo para gravação
                    VB6FileMethods.FileOpen6(1, vl_strCaminho & vl_strNomeArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                    vl_strArquivo = "Não foi possível realizar a inserção automática das Publicações de Complemento de Ata do ano de 2013 na funcionalidade de Publicação de Atas RP"

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = ""

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = "Isso se deve a falta de um registro de Órgão de Publicação Oficial do tipo Órgão Oficial Próprio - No cadastros de Órgãos de Publicação - LC Principal"

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = ""

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = "Assim, este arquivo que é apresentado [ListaAtasSemPublicacao] contém as informações destes Complementos, para posterior inclusão manual."

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = ""

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = "Abaixo segue lista dos Complementos de Ata que se encaixam nesta situação."

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = ""

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = ""

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = ""

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = "========================================================================================================================================================================================="

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = "Nº do Processo" & Space(9) & "Ano do Processo " & Space(10) & " Nº da Ata" & Space(14) & "Veículo de Publicação " & Space(12) & "Data de Publicação "

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = "========================================================================================================================================================================================="

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    ' The loop consumes the recordset up to EOF and writes one line per
                    ' complement.
                    Do While Not rptTermo_lr.EOF

                        ' Process and ata numbers are right-aligned in 14 and 26 columns, and the
                        ' vehicle is padded to 38. For example, NrProcesso "123" gets 11 leading
                        ' spaces. A value longer than its width makes Space negative, which raises
                        ' an error handled by the Catch.
                        vl_strArquivo = Space(14 - VB6Methods.Len6(rptTermo_lr!NrProcesso.Value)) & rptTermo_lr!NrProcesso.Value & Space(15) & rptTermo_lr!DtAnoProcesso.Value & Space(26 - VB6Methods.Len6(rptTermo_lr!nrAta.Value)) & rptTermo_lr!nrAta.Value & Space(14) & rptTermo_lr!DSVEICULOPUBLICACAO.Value & Space(38 - VB6Methods.Len6(rptTermo_lr!DSVEICULOPUBLICACAO.Value)) & rptTermo_lr!dtpublicacao.Value

                        VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                        rptTermo_lr.MoveNext()
                    Loop

                    vl_strArquivo = "========================================================================================================================================================================================="

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = ""

                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    ' The file is closed before launching the viewer so its contents are fully
                    ' written.
                    VB6FileMethods.FileClose6(vl_intArquivo)

                    ' The hourglass shows while funChamaAplicativoAssociado opens the report.
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    funChamaAplicativoAssociado(parForm, vl_strCaminho & vl_strNomeArq, 0)

                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                End If
            End If

            ' Reached whether or not the user chose Yes, but skipped if an exception jumps to the
            ' Catch.
            rptTermo_lr.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub subConsisteItensContrato(parFrm As VB6Form)

        Dim rptTermo_lr As DAORecordset = Nothing

        Dim vl_strArquivo As String = ""
        Dim vl_strCaminho As String = ""
        Dim vl_intArquivo As Short
        Dim vl_strNomeArq As String = ""

        Try

            ' cd_ug is zero-padded to four digits in SQL, so 7 becomes '0007'. One row is listed
            ' per contract whose items have cd_Despesa = 0, outside modalities 5, 6 and 7.
            glbSQL = "select distinct right('0000' + cast(cd_ug as varchar(4)), 4) as cd_ug, dt_ano_instrumento_contratual, nr_instrumento_contratual"
            glbSQL = glbSQL & " from contrato_item"
            glbSQL = glbSQL & " where not cd_tipo_modalidade in(5,6,7)"
            glbSQL = glbSQL & "   and cd_Despesa = 0"
            ' Ordering by the padded text keeps UG codes in numeric order.
            glbSQL = glbSQL & " order by right('0000' + cast(cd_ug as varchar(4)), 4), dt_ano_instrumento_contratual, nr_instrumento_contratual"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_RECORDSET_2, glbPlataforma, rptTermo_lr) Then
                ' If the query fails, the routine ends silently.
                Exit Sub

            End If

            '--------------------------------------------------------------------------
            '   VERIFICA SE FOI ENCONTRADO ALGUM TERMO QUE CORRESPONDA AOS PARAMETROS
            '--------------------------------------------------------------------------

            If rptTermo_lr.RecordCount > 0 Then
                ' The count appears in the prompt, and the file is produced only on a Yes answer.
                If supFMsgBox("Atenção, foram identificados " & rptTermo_lr.RecordCount & " Contrato(s) que não possui(em) despesa(s) vinculada(s). Essa(s) inconsistência(s) foi(ram) provocada(s) a partir da liberação do kit 514.07.02-001, onde o sistema passou a permitir vincular itens ao contrato, cujas modalidades licitatórias não possuem despesas vinculadas. É necessário que o(s) contrato(s) sejam excluído(s) e posteriormente seja(m) emitido(s) novamente. Deseja visualizar o arquivo ?", vbYesNo + vbQuestion, 0) = vbYes Then
                    '-----------------Arquivo txt ----------------'

                    If Right(App6.Path, 1) = "\" Then
                        vl_strCaminho = App6.Path
                    Else
                        vl_strCaminho = App6.Path & "\"
                    End If

                    vl_intArquivo = 1

                    ' Contrato.txt in the application folder is overwritten on each run, using the
                    ' fixed file number 1.
                    vl_strNomeArq = "Contrato.txt"

                    'abre o arquivo para gravação
                    VB6FileMethods.FileOpen6(1, vl_strCaminho & vl_strNomeArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                    vl_strArquivo = "==================================================================================================================="
                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    ' The header widths are 4, 15 and 14 characters, matching the padding used for
                    ' each row below.
                    vl_strArquivo = Space(2) & "UG" & Space(4) & "Ano do Contrato" & Space(4) & "Nº do Contrato"
                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = "==================================================================================================================="
                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    Do While Not rptTermo_lr.EOF

                        ' Each field is right-aligned to its header width. A year of 2020 gets 11
                        ' spaces, so it ends under "Ano do Contrato".
                        vl_strArquivo = Space(4 - VB6Methods.Len6(rptTermo_lr!CD_UG.Value)) & rptTermo_lr!CD_UG.Value & Space(4) & Space(15 - VB6Methods.Len6(rptTermo_lr!DT_ANO_INSTRUMENTO_CONTRATUAL.Value)) & rptTermo_lr!DT_ANO_INSTRUMENTO_CONTRATUAL.Value & Space(4) & Space(14 - VB6Methods.Len6(rptTermo_lr!NR_INSTRUMENTO_CONTRATUAL.Value)) & rptTermo_lr!NR_INSTRUMENTO_CONTRATUAL.Value

                        VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                        rptTermo_lr.MoveNext()
                    Loop

                    vl_strArquivo = "==================================================================================================================="
                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    vl_strArquivo = ""
                    VB6FileMethods.FilePrintLine6(vl_intArquivo, vl_strArquivo)

                    ' Closing before the viewer opens ensures the whole file is on disk.
                    VB6FileMethods.FileClose6(vl_intArquivo)

                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    funChamaAplicativoAssociado(parFrm, vl_strCaminho & vl_strNomeArq, 0)

                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                End If
            End If

            ' The recordset is closed on both the Yes and No paths.
            rptTermo_lr.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only after the decrypted bytes are written. It returns the default False if the
    ''' decryption helper fails or an exception occurs.
    ''' </summary>
    Public Function funDescriptografaArquivo(parCaminhoOrigem As String, parCaminhoDestino As String, parSenha As String) As Boolean
        Dim vlArquivoOrigem() As Byte = Nothing
        Try
            ' FreeFile6 supplies an unused file number, unlike the fixed number 1 used by the
            ' report routines.
            Dim iArquivoOrigem As Integer = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(iArquivoOrigem, parCaminhoOrigem, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

            Dim vlArquivoOrigemCriptografado() As Byte
            ' The buffer is sized to the file length. For an empty file the upper bound is -1,
            ' giving a zero-length array.
            ReDim vlArquivoOrigemCriptografado(VB6FileMethods.LOF6(iArquivoOrigem) - 1)
            ' The whole source file is read into memory in one call.
            VB6FileMethods.FileGet6(iArquivoOrigem, vlArquivoOrigemCriptografado, -1, False, False)

            VB6FileMethods.FileClose6(iArquivoOrigem)

            ' When the helper reports failure, the function returns False and the destination file
            ' is not touched.
            If Not supDescriptografaXORArray(vlArquivoOrigemCriptografado, vlArquivoOrigem, parSenha) Then
                Exit Function
            End If

            ' A fresh free file number is taken for the destination after the source handle is
            ' closed.
            iArquivoOrigem = VB6FileMethods.FreeFile6(0)

            VB6FileMethods.FileOpen6(iArquivoOrigem, parCaminhoDestino, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
            VB6FileMethods.FilePut6(iArquivoOrigem, vlArquivoOrigem, -1, False, False)
            VB6FileMethods.FileClose6(iArquivoOrigem)

            ' Both buffers are cleared after writing, so the decrypted bytes do not stay in these
            ' arrays.
            VB6ArrayMethods.Erase6(vlArquivoOrigemCriptografado)
            VB6ArrayMethods.Erase6(vlArquivoOrigem)

            Return True
        Catch ex As Exception
            ' The error is shown to the user, and the function falls through to return False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function


#End Region


End Module
