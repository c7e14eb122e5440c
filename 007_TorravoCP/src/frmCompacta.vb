' Counts the documents stored in ten document tables and compresses the ones not yet marked as
' compressed. On load, subQuantidadeDocumentos runs two count queries per table built by
' funMontaSql, which also fills SQLCOMPACTA with each table's selection of uncompressed rows, so
' counting must happen before compressing. The "Compacta" event then feeds SQLCOMPACTA entries 1
' to 10 to subBuscaDocumentoBanco, which rewrites each stored document through a temporary file
' inside a transaction, marks the row and refreshes the shared counters and labels. The "Para"
' event sets flagCancela, which both loops check so they can stop early.
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary


Public Class frmCompacta

    ''' <summary>
    ''' Recordset shared by subBuscaDocumentoBanco and its Catch block; it is reopened for each
    ''' table.
    ''' </summary>
    Dim dynDocumento As DAORecordset

    ''' <summary>
    ''' Sum of the per-table Count results from the Tipo 0 queries.
    ''' </summary>
    Dim qtdTotalDocumentos As Integer
    ''' <summary>
    ''' Starts as the rows already marked Compactado = -1 and grows by one for each row compressed
    ''' in this run.
    ''' </summary>
    Dim qtdTotalDocumentosZipados As Integer
    ''' <summary>
    ''' Total minus compressed; lowered per compressed row but never below zero.
    ''' </summary>
    Dim qtdTotalDocumentosNaoZipados As Integer
    ''' <summary>
    ''' Rows compressed in the current run only; it decides which final message is shown.
    ''' </summary>
    Dim qtdTotalDocumentosCompactados As Integer
    ''' <summary>
    ''' Indices 1 to 10 hold one selection per table, in the order of subQuantidadeDocumentos; index
    ''' 0 is not used.
    ''' </summary>
    Dim SQLCOMPACTA(10) As String
    ''' <summary>
    ''' Set only by the "Para" event; checked after each compressed row and after each table.
    ''' </summary>
    Dim flagCancela As Boolean
    Dim flagInicial As Boolean
    ''' <summary>
    ''' Accumulated sizes in Kb, fed through TamanhoCompactado and TamanhoOriginal.
    ''' </summary>
    Dim locTamanhoCompactado As Integer
    Dim locTamanhoOriginal As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Tipo is the table index 1 to 10. The result is True only when the row loop ends on its own:
    ''' a cancel jumps to Fim past the True assignment, so the result stays False, yet the
    ''' transaction is still committed and rows already processed are kept.
    ''' </summary>
    Private Function subBuscaDocumentoBanco(ByVal Sql As String, ByVal Tipo As Byte) As Boolean

        Try

            subBuscaDocumentoBanco = False

            sugBeginTrans()

            ' The recordset type depends on the platform value 1 or 2; other values open nothing
            ' here.
            If glbPlataforma = 1 Then
                'A175E: Utmizando o servidor SQLEXPRESS não está permitido o uso de cursores dinamicos
                If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DB_OPEN_SNAPSHOT, 1, dynDocumento) Then
                    Call supRollback(glbPlataforma)
                End If
            ElseIf glbPlataforma = 2 Then
                If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DB_OPEN_DYNAMIC, 2, dynDocumento) Then
                    Call supRollback(glbPlataforma)
                End If
            End If

            ' The progress bar is sized from the remaining uncompressed count plus one, e.g. 5
            ' left gives Max 6. The count shrinks during the run, so later tables get a smaller
            ' Max.
            PB1.Max = qtdTotalDocumentosNaoZipados + 1
            PB1.Min = 0

            While Not dynDocumento.EOF

                ' Rows whose Documento is null are skipped entirely: they are neither rewritten,
                ' marked nor counted.
                If Not IsNull(dynDocumento("Documento").Value) Then

                    ' Edit must come before the field writes below; Update(1, False) stores them.
                    dynDocumento.Edit()

                    If dynDocumento.AbsolutePosition <> -1 Then
                        PB1.Value = dynDocumento.AbsolutePosition + 1
                    End If
                    ' Lets the form process pending events, including a "Para" click, between
                    ' rows.
                    VB6Methods.DoEvents6()

                    ' A single-space or null extension becomes DOC so the temporary file always
                    ' gets an extension.
                    If dynDocumento("dsExtensaoArquivo").Value = " " Or IsNull(dynDocumento("dsExtensaoArquivo").Value) Then
                        dynDocumento("dsExtensaoArquivo").Value = "DOC"
                    End If

                    ' Table 10 carries two extra document fields; FieldSize > 0 skips empty ones.
                    If Tipo = 10 Then 'SessaoPlenaria
                        If dynDocumento.Fields("DocumentoExpediente").FieldSize > 0 Then Call subCopiaDocumentoBancoArquivoBanco(dynDocumento("DocumentoExpediente"), dynDocumento("dsExtensaoArquivo").Value)
                        If dynDocumento.Fields("DocumentoOrdemdoDia").FieldSize > 0 Then Call subCopiaDocumentoBancoArquivoBanco(dynDocumento("DocumentoOrdemdoDia"), dynDocumento("dsExtensaoArquivo").Value)
                    End If

                    If dynDocumento.Fields("Documento").FieldSize > 0 Then Call subCopiaDocumentoBancoArquivoBanco(dynDocumento("Documento"), dynDocumento("dsExtensaoArquivo").Value)

                    ' Marking the row keeps it out of the "Compactado <> -1" selection next time.
                    dynDocumento("Compactado").Value = True

                    dynDocumento.Update(1, False)

                    qtdTotalDocumentosZipados += 1
                    If qtdTotalDocumentosNaoZipados > 0 Then qtdTotalDocumentosNaoZipados -= 1

                    subAtualizaValoresDocumento()

                    qtdTotalDocumentosCompactados += 1

                    ' The cancel is checked only after the current row is finished and saved.
                    If flagCancela Then GoTo Fim

                End If

                dynDocumento.MoveNext()

            End While

            subBuscaDocumentoBanco = True

' Both the normal end and a cancel close the recordset and commit.
Fim:
            dynDocumento.Close()

            sugCommitTrans()

        Catch e As Exception

            ' On any error the transaction is rolled back and the translated message shown; the
            ' result stays False.
            Call dynDocumento.Close()
            Call supRollback(glbPlataforma)
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Writes the field to a temporary file with the given extension, lets funArquivoParaBD store
    ''' the file back into the same field, then deletes the file and its .zip and .tmp companions
    ''' with the same base name.
    ''' </summary>
    Sub subCopiaDocumentoBancoArquivoBanco(ByVal parCampo As DAOField, ByVal parExtensao As String)

        Dim NomeArquivo As String = ""
        'Cursor de Ampulheta
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        NomeArquivo = funNomeArquivoTemporario(parExtensao)

        Call subSalvaCampoParaArquivo(parCampo, NomeArquivo)

        If Not funArquivoParaBD(Me, NomeArquivo, parCampo) Then Call supRollback(glbPlataforma)

        Kill(NomeArquivo)

        Dim j As Short

        ' Scans backwards from the last character to the last dot. For "C:\tmp\ab12.DOC" (length
        ' 15) j stops at 12, so Mid(NomeArquivo, 1, j) is "C:\tmp\ab12." and the companion is
        ' "C:\tmp\ab12.zip".
        j = VB6Methods.Len6(NomeArquivo)

        Do While j >= 0

            If (Mid(NomeArquivo, j, 1) = ".") Then
                Exit Do
            End If

            j = j - 1

        Loop

        Kill(Mid(NomeArquivo, 1, j) & "zip")
        Kill(Mid(NomeArquivo, 1, j) & "tmp")

        'Cursor de Normal
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Prepares the form and loads the counts once.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Try

            Call supTornaLabelTransparente(Me)

            Call supAtribuiPermissaoBotoes(Me)

            Call supCentralizaForm(Me)

            'flagInicial - quando efetua compactacao, e cancela, nao precisa executar novamente a quantidade
            If Not flagInicial Then
                ' subQuantidadeDocumentos adds to the counters with +=, so a second run would
                ' double the totals.
                Call subQuantidadeDocumentos()
            End If

            flagInicial = True


        Catch e As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Dim Contador As Byte
        ' Indices 1 to 10 are used, one per table.
        Dim retorno(10) As Boolean

        If parEvento = "Compacta" Then

            sbbButtonBar.ButtonEnabled("Para") = True
            sbbButtonBar.ButtonEnabled("Compacta") = False

            ' Contador is both the SQLCOMPACTA index and the Tipo passed on, so table 10 gets its
            ' extra fields.
            For Contador = 1 To 10

                retorno(Contador) = subBuscaDocumentoBanco(SQLCOMPACTA(Contador), Contador)

                If flagCancela Then Exit For

            Next

            Dim documentosCompactados As Boolean

            ' After a cancel, the tables not yet visited keep False, so this is False.
            documentosCompactados = retorno(1) And retorno(2) And retorno(3) And retorno(4) And retorno(5) And retorno(6) And retorno(7) And retorno(8) And retorno(9) And retorno(10)

            ' For example, if all ten tables succeed but none had rows to process, the count is 0
            ' and the "nothing to compress" message is shown.
            If qtdTotalDocumentosCompactados > 0 And documentosCompactados Then
                PB1.Value = PB1.Max
                Call supSMsgBox("Documentos compactados com sucesso!!!", 64)
                Call subPorcentagem()
            ElseIf qtdTotalDocumentosCompactados = 0 And documentosCompactados Then
                Call supSMsgBox("Não há documentos a serem compactados.", 64)
            ElseIf Not documentosCompactados And Not flagCancela Then
                Call supSMsgBox("Ocorreram erros na compactação dos documentos.", 48)
            ElseIf flagCancela Then
                Call supSMsgBox("Compactação cancelada pelo usuário.", 48)
                Call subPorcentagem()
            End If

        End If

        ' Requests a stop; the running loops see flagCancela after their current row or table.
        If parEvento = "Para" Then
            flagCancela = True
            sbbButtonBar.ButtonEnabled("Para") = False
            sbbButtonBar.ButtonEnabled("Compacta") = True
        End If

        ' After either event both buttons end up disabled.
        sbbButtonBar.ButtonEnabled("Para") = False
        sbbButtonBar.ButtonEnabled("Compacta") = False

    End Sub

    ''' <summary>
    ''' Pass 0 counts all rows per table and pass 1 counts the compressed rows. CampoB goes ByRef
    ''' into funMontaSql, which renames it to the query's alias, so Fields(CampoB) reads the count
    ''' column, e.g. "cdComissao" becomes "qtdcdComissao".
    ''' </summary>
    Private Sub subQuantidadeDocumentos()

        Dim dynDocumentos As DAORecordset

        Dim Contador2 As Byte
        Dim strSQL, CampoB As String
        Dim Contador As Byte

        strSQL = ""
        CampoB = ""
        For Contador2 = 0 To 1
            For Contador = 1 To 10
                Select Case Contador
                    Case 1 'Redacao da Proposicao
                        CampoB = "cdProposicaoPrincipal"
                        strSQL = funMontaSql(Contador2, "Al_DoctoRedacaoProposicao", CampoB, Contador)
                    Case 2 'DoctoAtaReuniao
                        CampoB = "cdComissao"
                        strSQL = funMontaSql(Contador2, "DoctoAtaReuniao", CampoB, Contador)
                    Case 3 'DoctoAtaSessao
                        CampoB = "cdTipoSessaoPlenaria"
                        strSQL = funMontaSql(Contador2, "DoctoAtaSessao", CampoB, Contador)
                    Case 4 'DoctoCurriculoLegislador
                        CampoB = "cdLegislador"
                        strSQL = funMontaSql(Contador2, "DoctoCurriculoLegislador", CampoB, Contador)
                    Case 5 'DocumentoComissao
                        CampoB = "cdComissao"
                        strSQL = funMontaSql(Contador2, "DocumentoComissao", CampoB, Contador)
                    Case 6 'DocumentoCorrespExpedida
                        CampoB = "cdCorrespondenciaExpedida"
                        strSQL = funMontaSql(Contador2, "DocumentoCorrespExpedida", CampoB, Contador)
                    Case 7 'DocumentoParecer
                        CampoB = "cdHistoricoProposicao"
                        strSQL = funMontaSql(Contador2, "DocumentoParecer", CampoB, Contador)
                    Case 8 'DocumentoPronunciamento
                        CampoB = "cdTipoSessaoPlenaria"
                        strSQL = funMontaSql(Contador2, "DocumentoPronunciamento", CampoB, Contador)
                    Case 9 'DocumentoRedacaoProposicao
                        CampoB = "cdProposicaoPrincipal"
                        strSQL = funMontaSql(Contador2, "DocumentoRedacaoProposicao", CampoB, Contador)
                    Case 10 'DocumentoSessaoPlenaria
                        CampoB = "cdTipoSessaoPlenaria"
                        strSQL = funMontaSql(Contador2, "DocumentoSessaoPlenaria", CampoB, Contador)
                End Select

                If strSQL <> "" Then

                    ' If a query fails, the method leaves early and the uncompressed count and
                    ' labels are not updated.
                    If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DB_OPEN_DYNASET, glbPlataforma, dynDocumentos) Then Exit Sub

                    If Not dynDocumentos.EOF Then

                        If Contador2 = 0 Then
                            qtdTotalDocumentos += dynDocumentos.Fields(CampoB).Value
                        End If

                        If Contador2 = 1 Then
                            qtdTotalDocumentosZipados += dynDocumentos.Fields(CampoB).Value
                        End If

                    End If

                    dynDocumentos.Close()

                End If

                ' Cleared so a later table cannot reuse the previous query.
                strSQL = ""

            Next
        Next


        'Quantidade Nao Compactados
        qtdTotalDocumentosNaoZipados = qtdTotalDocumentos - qtdTotalDocumentosZipados

        ' Shows the three counters on their labels.
        Call subAtualizaValoresDocumento()

        Exit Sub

    End Sub

    Private Sub subAtualizaValoresDocumento()

        'Propriedades alteradas
        lblValorTotal.Caption = qtdTotalDocumentos
        lblValorCompactados.Caption = qtdTotalDocumentosZipados
        lblValorNaoCompactados.Caption = qtdTotalDocumentosNaoZipados

    End Sub

    ''' <summary>
    ''' Tipo 0 counts all rows and also stores this table's selection of uncompressed rows in
    ''' SQLCOMPACTA(Indice); Tipo 1 counts rows with Compactado = -1. Count(column) counts only
    ''' non-null values of CampoA.
    ''' </summary>
    Private Function funMontaSql(ByVal Tipo As Byte, ByVal TABELA As String, ByRef CampoA As String, ByVal Indice As Byte) As String

        funMontaSql = ""

        Select Case Tipo
            'Quantidaade total
            Case 0
                funMontaSql = "SELECT Count(" & TABELA & "." & CampoA & ") AS qtd" & CampoA
                funMontaSql = funMontaSql & " FROM " & TABELA

                'SQL compacta
                SQLCOMPACTA(Indice) = ""
                SQLCOMPACTA(Indice) = "SELECT * FROM " & TABELA
                SQLCOMPACTA(Indice) &= " WHERE Compactado <> -1"

            Case 1
                funMontaSql = "SELECT Count(" & TABELA & "." & CampoA & ") AS qtd" & CampoA
                funMontaSql = funMontaSql & " FROM " & TABELA

                funMontaSql = funMontaSql & " Where " & TABELA & ".Compactado = -1 "
        End Select

        ' Matches the "qtd" alias used in the query, so the caller can read the count by this
        ' name.
        CampoA = "qtd" & CampoA

        Exit Function

    End Function

    ''' <summary>
    ''' Each assignment adds to the running total instead of replacing it, then refreshes the label
    ''' and the percentage.
    ''' </summary>
    Public WriteOnly Property TamanhoOriginal() As Integer

        Set(ByVal Value As Integer)

            locTamanhoOriginal += Value

            lblTamanhoZipado.Caption = locTamanhoOriginal & " Kb"

            Call subPorcentagem()

        End Set

    End Property

    ''' <summary>
    ''' Adds to the compressed total in the same way as TamanhoOriginal.
    ''' </summary>
    Public WriteOnly Property TamanhoCompactado() As Integer

        Set(ByVal Value As Integer)

            locTamanhoCompactado += Value

            lblTamanhoCompactado.Caption = locTamanhoCompactado & " Kb"

            Call subPorcentagem()

        End Set

    End Property

    Private Sub subPorcentagem()

        On Error Resume Next

        ' Shows the space saved only when the compressed total is not larger. For example,
        ' original 200 and compressed 50 give 100 - 25 = "75.00 %".
        If locTamanhoOriginal >= locTamanhoCompactado Then
            lblPorcentagem.Caption = VB6Methods.Format6(100 - ((locTamanhoCompactado * 100) / locTamanhoOriginal), "0.00", 0, 0) & " %"
        End If

    End Sub

End Class
