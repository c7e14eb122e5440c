' Drives a form that takes the path of a bank return text file, checks that its first line looks
' like a return-file header, and prints a report of the occurrence codes found on header,
' batch-header and detail lines. Form_Load calls Criarel, which creates report parameter rows in
' ParametrosRelatorio by copying row 225. sbbButtonBar_Imprime then opens report 241 and writes
' one or two report rows per recognised code, getting each description through BuscaDescricaoX.
' The button-bar Cancela event sets the shared locCancela flag, which the print loop checks on
' every pass. The file picker and VerificaArquivo share locnmDir and locNmArquivo, which hold the
' directory and bare name of the last path they split.
Imports SUControls
Imports VBLibrary
Imports System.Windows.Forms
Imports SULibrary

Public Class clrLeituraRetorno
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Count of file lines handled by the print loop, used as the sequence number in the first
    ''' report column. Because it is a Short, going past 32767 handled lines overflows and sends
    ''' control to the L1 handler.
    ''' </summary>
    Private locQtdeLinhas As Short
    Private locLinhasAtu As Short
    Private locLinhasExc As Short
    ''' <summary>
    ''' Bare file name and directory from the last path split. The directory keeps its trailing
    ''' backslash, so the file picker can reuse it as its starting folder.
    ''' </summary>
    Private locNmArquivo As String = ""
    Private locnmDir As String = ""
    ''' <summary>
    ''' Cancellation flag. It is typed Object but is only ever set to True or False here. The print
    ''' loop stops at the top of its next pass once it is True.
    ''' </summary>
    Private locCancela As Object
    Private locResumo() As String
    Private locImagem() As String

    Private locLinhasErro As Short
    Private locLinha As String = ""
    Private locConta As Short
    ''' <summary>
    ''' Shared loop index for the backward path scans in VerificaArquivo and
    ''' txtNmArquivo_ButtonClick.
    ''' </summary>
    Private i As Short

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents txtNMArquivo As SUControls.ISUMask
    Friend WithEvents cmdAchaArquivo As SUControls.SUCommonDialog


    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


    ''' <summary>
    ''' Makes sure report parameter rows exist by creating a missing row as a copy of row 225, with
    ''' its own code, title, output file pattern and a copy count of 1. Every query goes through the
    ''' shared modSUSQL.glbSnapShot recordset. Each result must therefore be closed before the next
    ''' query is issued, and the template's values must be read while the template recordset is
    ''' still open.
    ''' </summary>
    Private Sub Criarel()
        Dim locCdRelatorio As Short
        Dim locNmTitulo As String
        Dim locNmArquivo As String

        ' Settings for the first report row. The title is cut to 40 characters when it is written
        ' to nmRelatorio.
        locCdRelatorio = 240
        locNmTitulo = "Cadastramento Ocorrência"
        locNmArquivo = "LqCaO@@@.rel"

        modSULIB.glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & locCdRelatorio
        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0,
                                       modSULIB.glbDatabase,
                                       modSUSQL.glbDataBaseODBC,
                                       TipoRecordset.leituraSomente,
                                       modSUSQL.glbPlataforma) = True Then

            ' EOF means row 240 is absent and has to be created. When the row exists, only the
            ' lookup recordset is closed, in the outer Else.
            If modSUSQL.glbSnapShot.EOF Then

                'incluir registro
                modSUSQL.glbSnapShot.Close()

                ' Row 225 is the template: every layout column is copied from it except code,
                ' title, output file name and copy count.
                modSULIB.glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 225"
                If modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0,
                                               modSULIB.glbDatabase,
                                               modSUSQL.glbDataBaseODBC,
                                               TipoRecordset.leituraSomente,
                                               modSUSQL.glbPlataforma) = True Then

                    ' If template 225 itself is missing, no row is inserted and nothing is logged.
                    If Not modSUSQL.glbSnapShot.EOF Then

                        ' The INSERT is built as one string. Text columns are wrapped in double
                        ' quotes, with embedded quotes doubled by supDuplicaAspas, and a Null text
                        ' value becomes a single space. Numeric columns are appended exactly as
                        ' they come from the template, except the four figure-geometry columns,
                        ' where Null becomes 0. Example: a template dsCabecalho1 of Null is
                        ' written as a single space, and a vlAlturaFigura of Null as 0.
                        modSULIB.glbSQL = "INSERT INTO ParametrosRelatorio ( "
                        modSULIB.glbSQL = modSULIB.glbSQL & "cdRelatorio,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "nmRelatorio,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "dsTituloPrincipal,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "dsCabecalho1, "
                        modSULIB.glbSQL = modSULIB.glbSQL & "dsCabecalho2, "
                        modSULIB.glbSQL = modSULIB.glbSQL & "nmFonteTitulo,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "nmFonteCabecalho1,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "nmFonteCabecalho2,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "tmFonteTitulo,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "tmFonteCabecalho1,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "tmFonteCabecalho2,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "inAlinhamentoTitulo,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "inAlinhamentoCabecalho1,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "inAlinhamentoCabecalho2,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "nrLinhasAposTitulo,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "nrLinhasAposCabecalho1,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "nrLinhasAposCabecalho2,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "nmFonteDados, "
                        modSULIB.glbSQL = modSULIB.glbSQL & "tmFonteDados, "
                        modSULIB.glbSQL = modSULIB.glbSQL & "tmLinha,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "nrLinhasPagina,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "inImpressaoGrade,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "nrColunas, "
                        modSULIB.glbSQL = modSULIB.glbSQL & "inUsaTrueGrid, "
                        modSULIB.glbSQL = modSULIB.glbSQL & "inSaidaPadrao,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "dsNomeArquivo,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "inSaidaCriptografada,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "inImprimeRodape,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "dsTextoFinal,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "dsCaminhoFigura,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "vlCoordenadaXFigura,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "vlCoordenadaYFigura,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "vlComprimentoFigura,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "vlAlturaFigura,"
                        modSULIB.glbSQL = modSULIB.glbSQL & "NrCopias "
                        modSULIB.glbSQL = modSULIB.glbSQL & ") VALUES ("
                        ' The new row's own values start here: its code and its title, cut to the
                        ' first 40 characters.
                        modSULIB.glbSQL = modSULIB.glbSQL & locCdRelatorio
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(Mid(locNmTitulo, 1, 40)) & """"
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("dsTituloPrincipal").Value), " ", modSUSQL.glbSnapShot("dsTituloPrincipal").Value)) & """"
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("dsCabecalho1").Value), " ", modSUSQL.glbSnapShot("dsCabecalho1").Value)) & """"
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("dsCabecalho2").Value), " ", modSUSQL.glbSnapShot("dsCabecalho2").Value)) & """"
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("nmFonteTitulo").Value), " ", modSUSQL.glbSnapShot("nmFonteTitulo").Value)) & """"
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("nmFonteCabecalho1").Value), " ", modSUSQL.glbSnapShot("nmFonteCabecalho1").Value)) & """"
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("nmFonteCabecalho2").Value), " ", modSUSQL.glbSnapShot("nmFonteCabecalho2").Value)) & """"
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("tmFonteTitulo").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("tmFonteCabecalho1").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("tmFonteCabecalho2").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("inAlinhamentoTitulo").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("inAlinhamentoCabecalho1").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("inAlinhamentoCabecalho2").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("nrLinhasAposTitulo").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("nrLinhasAposCabecalho1").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("nrLinhasAposCabecalho2").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("nmFonteDados").Value), " ", modSUSQL.glbSnapShot("nmFonteDados").Value)) & """"
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("tmFonteDados").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("tmLinha").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("nrLinhasPagina").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("inImpressaoGrade").Value), " ", modSUSQL.glbSnapShot("inImpressaoGrade").Value)) & """"
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("nrColunas").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("inUsaTrueGrid").Value), " ", modSUSQL.glbSnapShot("inUsaTrueGrid").Value)) & """"
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("inSaidaPadrao").Value
                        ' dsNomeArquivo receives this report's own file pattern instead of the
                        ' template's.
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(locNmArquivo) & """"
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("inSaidaCriptografada").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("inImprimeRodape").Value
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("dsTextoFinal").Value), " ", modSUSQL.glbSnapShot("dsTextoFinal").Value)) & """"
                        modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("dsCaminhoFigura").Value), " ", modSUSQL.glbSnapShot("dsCaminhoFigura").Value)) & """"

                        modSULIB.glbSQL = modSULIB.glbSQL & "," & (If(IsNull(modSUSQL.glbSnapShot("vlCoordenadaXFigura").Value), 0, modSUSQL.glbSnapShot("vlCoordenadaXFigura").Value))
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & (If(IsNull(modSUSQL.glbSnapShot("vlCoordenadaYFigura").Value), 0, modSUSQL.glbSnapShot("vlCoordenadaYFigura").Value))
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & (If(IsNull(modSUSQL.glbSnapShot("vlComprimentoFigura").Value), 0, modSUSQL.glbSnapShot("vlComprimentoFigura").Value))
                        modSULIB.glbSQL = modSULIB.glbSQL & "," & (If(IsNull(modSUSQL.glbSnapShot("vlAlturaFigura").Value), 0, modSUSQL.glbSnapShot("vlAlturaFigura").Value))
                        ' NrCopias is fixed at 1, whatever the template holds.
                        modSULIB.glbSQL = modSULIB.glbSQL & ",1"
                        modSULIB.glbSQL = modSULIB.glbSQL & ")"

                        ' The INSERT runs through supCreateRecordset in read-write mode. A False
                        ' result is treated as a failed insert.
                        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0,
                                                    modSULIB.glbDatabase,
                                                    modSUSQL.glbDataBaseODBC,
                                                    TipoRecordset.LeituraAlteracao,
                                                    modSUSQL.glbPlataforma) Then

                            ' On failure, the statement and the error number and text are written
                            ' to the file number locFile, and glbRelatorioCancelado is set to
                            ' True.
                            FilePrintLine6(locFile, modSULIB.glbSQL)
                            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

                            glbRelatorioCancelado = True

                        End If

                    End If
                    ' Closes the template recordset before the next lookup reuses the shared
                    ' glbSnapShot.
                    modSUSQL.glbSnapShot.Close()

                    ' Second report row, 241, which is the code sbbButtonBar_Imprime opens. It is
                    ' built the same way from template 225 and differs only in code, title and
                    ' file pattern.
                    locCdRelatorio = 241
                    locNmTitulo = "Ocorrência Arquivo Retorno"
                    locNmArquivo = "LqOco@@@.rel"

                    modSULIB.glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & locCdRelatorio
                    If modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0,
                                                   modSULIB.glbDatabase,
                                                   modSUSQL.glbDataBaseODBC,
                                                   TipoRecordset.leituraSomente,
                                                   modSUSQL.glbPlataforma) = True Then

                        ' Row 241 is created only when this lookup returns nothing. When the row
                        ' exists, the recordset is closed in the matching Else.
                        If modSUSQL.glbSnapShot.EOF Then

                            modSUSQL.glbSnapShot.Close()

                            modSULIB.glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 225"
                            If modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0,
                                                           modSULIB.glbDatabase,
                                                           modSUSQL.glbDataBaseODBC,
                                                           TipoRecordset.leituraSomente,
                                                           modSUSQL.glbPlataforma) = True Then

                                If Not modSUSQL.glbSnapShot.EOF Then

                                    ' Uses the same column list and value rules as the INSERT for
                                    ' row 240.
                                    modSULIB.glbSQL = "INSERT INTO ParametrosRelatorio ( "
                                    modSULIB.glbSQL = modSULIB.glbSQL & "cdRelatorio,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "nmRelatorio,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "dsTituloPrincipal,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "dsCabecalho1, "
                                    modSULIB.glbSQL = modSULIB.glbSQL & "dsCabecalho2, "
                                    modSULIB.glbSQL = modSULIB.glbSQL & "nmFonteTitulo,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "nmFonteCabecalho1,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "nmFonteCabecalho2,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "tmFonteTitulo,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "tmFonteCabecalho1,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "tmFonteCabecalho2,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "inAlinhamentoTitulo,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "inAlinhamentoCabecalho1,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "inAlinhamentoCabecalho2,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "nrLinhasAposTitulo,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "nrLinhasAposCabecalho1,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "nrLinhasAposCabecalho2,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "nmFonteDados, "
                                    modSULIB.glbSQL = modSULIB.glbSQL & "tmFonteDados, "
                                    modSULIB.glbSQL = modSULIB.glbSQL & "tmLinha,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "nrLinhasPagina,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "inImpressaoGrade,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "nrColunas, "
                                    modSULIB.glbSQL = modSULIB.glbSQL & "inUsaTrueGrid, "
                                    modSULIB.glbSQL = modSULIB.glbSQL & "inSaidaPadrao,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "dsNomeArquivo,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "inSaidaCriptografada,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "inImprimeRodape,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "dsTextoFinal,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "dsCaminhoFigura,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "vlCoordenadaXFigura,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "vlCoordenadaYFigura,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "vlComprimentoFigura,"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "vlAlturaFigura, "
                                    modSULIB.glbSQL = modSULIB.glbSQL & "NrCopias "
                                    modSULIB.glbSQL = modSULIB.glbSQL & ") VALUES ("
                                    modSULIB.glbSQL = modSULIB.glbSQL & locCdRelatorio
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(Mid(locNmTitulo, 1, 40)) & """"
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("dsTituloPrincipal").Value), " ", modSUSQL.glbSnapShot("dsTituloPrincipal").Value)) & """"
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("dsCabecalho1").Value), " ", modSUSQL.glbSnapShot("dsCabecalho1").Value)) & """"
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("dsCabecalho2").Value), " ", modSUSQL.glbSnapShot("dsCabecalho2").Value)) & """"
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("nmFonteTitulo").Value), " ", modSUSQL.glbSnapShot("nmFonteTitulo").Value)) & """"
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("nmFonteCabecalho1").Value), " ", modSUSQL.glbSnapShot("nmFonteCabecalho1").Value)) & """"
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("nmFonteCabecalho2").Value), " ", modSUSQL.glbSnapShot("nmFonteCabecalho2").Value)) & """"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("tmFonteTitulo").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("tmFonteCabecalho1").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("tmFonteCabecalho2").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("inAlinhamentoTitulo").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("inAlinhamentoCabecalho1").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("inAlinhamentoCabecalho2").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("nrLinhasAposTitulo").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("nrLinhasAposCabecalho1").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("nrLinhasAposCabecalho2").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("nmFonteDados").Value), " ", modSUSQL.glbSnapShot("nmFonteDados").Value)) & """"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("tmFonteDados").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("tmLinha").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("nrLinhasPagina").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("inImpressaoGrade").Value), " ", modSUSQL.glbSnapShot("inImpressaoGrade").Value)) & """"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("nrColunas").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("inUsaTrueGrid").Value), " ", modSUSQL.glbSnapShot("inUsaTrueGrid").Value)) & """"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("inSaidaPadrao").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(locNmArquivo) & """"
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("inSaidaCriptografada").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & modSUSQL.glbSnapShot("inImprimeRodape").Value
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("dsTextoFinal").Value), " ", modSUSQL.glbSnapShot("dsTextoFinal").Value)) & """"
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",""" & modSULIB.supDuplicaAspas(If(IsNull(modSUSQL.glbSnapShot("dsCaminhoFigura").Value), " ", modSUSQL.glbSnapShot("dsCaminhoFigura").Value)) & """"

                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & (If(IsNull(modSUSQL.glbSnapShot("vlCoordenadaXFigura").Value), 0, modSUSQL.glbSnapShot("vlCoordenadaXFigura").Value))
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & (If(IsNull(modSUSQL.glbSnapShot("vlCoordenadaYFigura").Value), 0, modSUSQL.glbSnapShot("vlCoordenadaYFigura").Value))
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & (If(IsNull(modSUSQL.glbSnapShot("vlComprimentoFigura").Value), 0, modSUSQL.glbSnapShot("vlComprimentoFigura").Value))
                                    modSULIB.glbSQL = modSULIB.glbSQL & "," & (If(IsNull(modSUSQL.glbSnapShot("vlAlturaFigura").Value), 0, modSUSQL.glbSnapShot("vlAlturaFigura").Value))
                                    modSULIB.glbSQL = modSULIB.glbSQL & ",1"
                                    modSULIB.glbSQL = modSULIB.glbSQL & ")"

                                    If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0,
                                                                modSULIB.glbDatabase,
                                                                modSUSQL.glbDataBaseODBC,
                                                                TipoRecordset.LeituraAlteracao,
                                                                modSUSQL.glbPlataforma) Then

                                        ' Same logging and glbRelatorioCancelado handling as for
                                        ' row 240.
                                        FilePrintLine6(locFile, modSULIB.glbSQL)
                                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

                                        glbRelatorioCancelado = True

                                    End If

                                End If
                                modSUSQL.glbSnapShot.Close()

                            End If

                        Else
                            modSUSQL.glbSnapShot.Close()
                        End If
                    End If
                End If
            Else
                ' Row 240 already exists, so only its lookup recordset is closed.
                modSUSQL.glbSnapShot.Close()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Splits pnmArquivo into directory and bare name and stores them in locnmDir and locNmArquivo.
    ''' It then checks that the name is usable and that the file exists, showing a warning only when
    ''' PMsg is true. Runtime errors are suppressed by On Error Resume Next.
    ''' </summary>
    Private Function VerificaArquivo(ByVal pnmArquivo, ByVal PMsg)

        Dim locArq As String

        On Error Resume Next

        ' Both fields are reset before each split, so values from an earlier path do not carry
        ' over when a backslash is found.
        locnmDir = " "
        locNmArquivo = " "

        ' As i counts down, InStr(i, ...) first finds a match at the last backslash in the path.
        ' The directory therefore ends with that backslash, and the name is everything after it.
        ' Example: C:\Ret\cnab.txt has its last backslash at position 7, giving locnmDir C:\Ret\
        ' and locNmArquivo cnab.txt.
        For i = Len6(pnmArquivo) To 1 Step -1
            If InStr(i, pnmArquivo, "\", vbTextCompare) > 0 Then
                locnmDir = Mid(pnmArquivo, 1, InStr(i, pnmArquivo, "\", vbTextCompare))
                locNmArquivo = Mid(pnmArquivo, Len6(locnmDir) + 1, Len6(pnmArquivo))
                Exit For
            End If
        Next

        If locNmArquivo = "" Then locNmArquivo = pnmArquivo

        'Verifica se o arquivo tem nome:
        If Left(locNmArquivo, 1) = "." Or
           Left(locNmArquivo, 2) = "\." Then
            ' The check above treats a name that starts with a dot, such as .txt, as having no
            ' real name. The warning appears only when PMsg is true.
            If PMsg Then
                supSMsgBox("Nome do arquivo inválido!", vbExclamation)
            End If
        Else
            ' Err is cleared before Dir6 runs, so an earlier error does not mix with this check.
            ' An empty result from Dir6 is taken to mean the file does not exist.
            Err.Number = 0
            locArq = Dir6(pnmArquivo, vbNormal)

            'Verifica se o caminho do arquivo existe
            If locArq = "" Then
                If PMsg Then
                    supSMsgBox("Arquivo " & pnmArquivo & " inexistente!", vbExclamation)
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Prints the occurrence report for the file named in txtNMArquivo. It opens the file once to
    ''' catch a missing or unreadable file, then reopens it to read the first line and reject an
    ''' empty file. Next it checks that the first line is a return-file header, opens report 241,
    ''' and loops over the lines, turning each recognised occurrence code on record types 0, 1 and 3
    ''' into report rows.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim locA As String
        Dim locFN As String = ""
        Dim locNomeArq As String = ""
        Dim locReg As String = ""
        Dim locLista As String = ""
        Dim IndiceOcorr As String = ""
        Dim locOcorUm As String = ""       '27/11/2009


        ' If the path field is empty, focus goes back to it and the method stops.
        If Not supCampoPreenchido(txtNMArquivo) Then
            supVoltaCampo(txtNMArquivo)
            Exit Sub
        Else
            locNomeArq = txtNMArquivo.Text
        End If


        'Verificando arquivo importado
        'abertura para leitura
        locFN = FreeFile6(0)
        ' Errors are trapped inline from here. Error 53 is the runtime's file-not-found code and
        ' gets its own message; any other open error gets a generic message.
        On Error Resume Next

        FileOpen6(locFN, locNomeArq, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            If Err.Number = 53 Then
                supSMsgBox("Arquivo não encontrado!", vbExclamation)
                supVoltaCampo(txtNMArquivo)
            Else
                supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArq & "!", vbCritical)
                supVoltaCampo(txtNMArquivo)
            End If
            Exit Sub
        End If
        ' This first handle only tests that the file can be opened, so it is closed at once. The
        ' file is opened again below for reading.
        FileClose6(locFN)

        On Error GoTo 0
        On Error Resume Next
        'verificação se o arquivo está sem conteudo
        Err.Number = 0
        locFN = FreeFile6(0)
        FileOpen6(locFN, txtNMArquivo.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' The first line is read here and kept in locA. The loop below processes this line before
        ' it reads any more.
        locA = FileLineInput6(locFN)
        ' Reading the first line of an empty file raises error 62, input past end of file, which
        ' is reported as no data to print.
        If Err.Number = 62 Then
            supSMsgBox("Não encontrado dados para impressao - arquivo vazio!", vbCritical)
            FileClose6(locFN)
            supVoltaCampo(txtNMArquivo)
            Exit Sub
        End If
        ' Inline error trapping ends here. Errors now propagate until the L1 handler is set below.
        On Error GoTo 0

        Dim locTpRegistro As Short

        locTpRegistro = 0
        ' locCancela is reset at the start of each print, so a cancel from an earlier run does not
        ' stop this one.
        locCancela = False

        ' If the file ended after its first line, validation is skipped and the loop prints no
        ' data rows, leaving a report with only its header.
        If EOF6(locFN) Then
        Else
            locReg = Space(132)
            ' The first line is accepted only if column 8 is 0 and column 143 is 2. Otherwise the
            ' same message is shown, the file is closed and focus returns to the path field.
            ' glbItemSelect is a global, so its value stays set after this method returns.
            glbItemSelect = Mid(locA, 8, 1)
            If Trim(glbItemSelect & "") <> "0" Then
                supSMsgBox("Arquivo não é reconhecido como sendo de retorno do Banco!", vbCritical)
                locCancela = True
                FileClose6(locFN)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            Else
                If Mid(locA, 143, 1) <> "2" Then
                    supSMsgBox("Arquivo não é reconhecido como sendo de retorno do Banco!", vbCritical)
                    locCancela = True
                    FileClose6(locFN)
                    supVoltaCampo(txtNMArquivo)
                    Exit Sub
                End If
            End If
            locTpRegistro = Mid(locA, 8, 1)
        End If

        locLista = "Seq.  Tipo.Reg.  Matrícula/Sq Nome                           Ocorrência"

        ' The header argument is a chain of <@...@> segments: company name, report title, the
        ' reference month as mm/yyyy taken from glbDtRef, and the column headings. If report 241
        ' cannot be initialised, the method ends here.
        If Not supInicializaRelatorio(241,
                           "<@" & glbNomeEmpresa &
                           "@><@Ocorrências Retorno CNAB@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><" &
                           "@" & locLista & "@>", Nothing) Then
            Exit Sub
        End If

        Dim locAux As String

        locAux = ""

        ' An empty row is printed before any data rows.
        supImprimeLInha(locAux, "")

        ' From here on, any runtime error jumps to L1.
        On Error GoTo L1

        locQtdeLinhas = 0

        Dim locVetor() As String
        Dim locConta As Short
        Dim locAuxView As String = ""


        ' Each pass processes the line already in locA and then reads the next one. A line is
        ' processed only if EOF is still false at the top of the pass. Once the file's final line
        ' has been read, EOF is already true, so that line is not processed.
        While True
            ' Checked once per line. After a confirmed Cancela, the loop stops at its next pass
            ' and the report is still finalised with the rows printed so far.
            If locCancela = True Then
                Exit While
            End If

            If EOF6(locFN) Then
            Else
                locReg = Space(132)
                ' The counter counts every line handled, including types that print nothing, so
                ' the printed sequence numbers can have gaps.
                locQtdeLinhas += 1

                locTpRegistro = Mid(locA, 8, 1)

                ' The ten characters from column 231 are read as up to five two-character
                ' occurrence codes, with surrounding blanks trimmed.
                locOcorUm = Trim(Mid(locA, 231, 10))  '27/11/2009

                ' Only record types 0, 1 and 3 produce report rows; any other type is counted but
                ' skipped. A non-numeric column 8 fails the Short conversion above and goes to L1.
                If (locTpRegistro = 0) Or (locTpRegistro = 1) Or (locTpRegistro = 3) Then
                    Select Case locTpRegistro
                        Case 0
                            ' Header lines (type 0) accept only codes 01 to 07. Each accepted code
                            ' is appended with an @ terminator.
                            If Trim(locOcorUm) <> "" Then
                                glbParametro = ""
                                ' Reads pieces at start positions 1, 3, 5, 7 and 9. A trimmed
                                ' value shorter than ten characters gives short or empty pieces,
                                ' which match no case. Example: 0103 gives 01@03@.
                                For locConta = 1 To 10 Step 2
                                    Select Case Mid(locOcorUm, locConta, 2)
                                        Case "01", "02", "03", "04", "05", "06", "07"
                                            glbParametro = glbParametro & Mid(locOcorUm, locConta, 2) & "@"
                                    End Select
                                Next
                                ' Because every code ends with @, Split leaves an empty last
                                ' element, which the loop skips by stopping at UBound - 1.
                                ' Example: 01@03@ splits into 01, 03 and an empty string; UBound
                                ' is 2, so the loop runs for 0 and 1. If no code matched,
                                ' glbParametro is empty and nothing is printed.
                                locVetor = Split6(glbParametro, "@", -1, CompareMethod.Binary)
                                For locConta = 0 To UBound6(locVetor, 1) - 1
                                    IndiceOcorr = CStr(locQtdeLinhas)
                                    If locConta = 0 Then
                                        ' Each row is the sequence number padded to five
                                        ' characters, then the type label (on the first code of
                                        ' the line only) or blanks, then padding. The row is 61
                                        ' characters long before the description is added. Later
                                        ' codes from the same line leave the label blank.
                                        locReg = IndiceOcorr + Space(5 - Len6(Mid(IndiceOcorr, 1, 5))) + " HEADER    " + Space(45)
                                    Else
                                        locReg = IndiceOcorr + Space(5 - Len6(Mid(IndiceOcorr, 1, 5))) + "           " + Space(45)
                                    End If
                                    ' The printed text is the code, a hyphen and its description,
                                    ' looked up with second key 53 for header codes.
                                    locAuxView = locVetor.GetValue(locConta) + "-" +
                                                 BuscaDescricaoX("CNABOcorrenciasArquivoRetorno", locVetor.GetValue(locConta), 53, "cdOcorrencia", "dsOcorrencia")
                                    ' Text longer than 70 characters prints on two rows: the first
                                    ' 70 characters, then an indented row with characters 71 to
                                    ' 140. Anything past 140 is dropped. Example: a 90-character
                                    ' text prints 70 characters, then the remaining 20 on the next
                                    ' row.
                                    If Len6(Trim(locAuxView)) > 70 Then
                                        locReg += Mid(Trim(locAuxView), 1, 70)
                                        supImprimeLInha(locReg, "")
                                        locReg = Space(132)
                                        locReg = Space(62) + Mid(Trim(locAuxView), 71, 70)
                                    Else
                                        locReg += Mid(Trim(locAuxView), 1, 70)
                                    End If
                                    supImprimeLInha(locReg, "")
                                Next
                            End If

                        ' Types 1 and 3 accept codes 00 to 09 and look up descriptions with second
                        ' key 14.
                        Case Else
                            If Trim(locOcorUm) <> "" Then
                                glbParametro = ""
                                For locConta = 1 To 10 Step 2
                                    Select Case Mid(locOcorUm, locConta, 2)
                                        Case "00", "01", "02", "03", "04", "05", "06", "07", "08", "09"
                                            glbParametro = glbParametro & Mid(locOcorUm, locConta, 2) & "@"
                                    End Select
                                Next
                                locVetor = Split6(glbParametro, "@", -1, CompareMethod.Binary)
                                For locConta = 0 To UBound6(locVetor, 1) - 1
                                    IndiceOcorr = CStr(locQtdeLinhas)
                                    locReg = IndiceOcorr + Space(5 - Len6(Mid(IndiceOcorr, 1, 5)))
                                    ' For detail rows (type 3), the first code's row shows the
                                    ' DETALHE label, the trimmed nine characters from column 74
                                    ' padded to 13, and the trimmed thirty characters from column
                                    ' 44 padded to 31. That fills the row to 61 characters, and
                                    ' rows for later codes are padded to the same width.
                                    If locTpRegistro = 3 Then
                                        If locConta = 0 Then
                                            locReg += " DETALHE    "
                                            IndiceOcorr = Trim(Mid(locA, 74, 9))
                                            locReg += IndiceOcorr + Space(13 - Len6(Mid(IndiceOcorr, 1, 13)))
                                            IndiceOcorr = Trim(Mid(locA, 44, 30))
                                            locReg += IndiceOcorr + Space(31 - Len6(Mid(IndiceOcorr, 1, 31)))
                                        Else
                                            locReg += Space(61 - Len6(locReg))
                                        End If

                                    Else
                                        ' Batch-header rows (type 1) use the Head.Lote label with
                                        ' the same 61-character lead-in.
                                        If locConta = 0 Then
                                            locReg += " Head.Lote " + Space(45)
                                        Else
                                            locReg += "           " + Space(45)
                                        End If
                                    End If

                                    locAuxView = locVetor.GetValue(locConta) + "-" +
                                BuscaDescricaoX("CNABOcorrenciasArquivoRetorno", locVetor.GetValue(locConta), 14, "cdOcorrencia", "dsOcorrencia")
                                    If Len6(Trim(locAuxView)) > 70 Then
                                        locReg += Mid(Trim(locAuxView), 1, 70)
                                        supImprimeLInha(locReg, "")
                                        locReg = Space(132)
                                        ' The continuation row is indented 61 spaces, so its text
                                        ' starts in the same column as the description on the row
                                        ' above.
                                        locReg = Space(61) + Mid(Trim(locAuxView), 71, 70)
                                    Else
                                        locReg += Mid(Trim(locAuxView), 1, 70)
                                    End If
                                    supImprimeLInha(locReg, "")
                                Next
                            End If

                    End Select

                End If

            End If

            ' The exit check comes before the next read, so FileLineInput6 is not called past the
            ' end of the file.
            If EOF6(locFN) Then Exit While
            locA = FileLineInput6(locFN)

        End While

        ' After the loop, the file is closed and supFinalizaRelatorio completes the report.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        FileClose6(locFN)

        'Fim do Relatorio
        supFinalizaRelatorio(Nothing)

        Exit Sub

L1:
        ' supVerificaErro decides what happens next. A result of 1 retries the failing statement
        ' with Resume. A result of 2 falls through to clear the form and restore the pointer. Any
        ' other value leaves the method.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(Form)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Handles button-bar events that have no dedicated handler. Only Cancela is acted on; any
    ''' other event name is ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento

                Case "Cancela"
                    cmdCancelaProcesso_Click()

            End Select

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Opens a file picker for the return file, only in the desktop environment. Before the dialog
    ''' opens, the field is set to the stored directory plus *.txt. After a successful pick, the
    ''' field holds the chosen path, and the directory and name are split again the same way as in
    ''' VerificaArquivo.
    ''' </summary>
    Public Sub txtNmArquivo_ButtonClick()

        If Not supAmbienteDesktop() Then Exit Sub

        DoEvents6()

        On Error Resume Next

        ' locNmArquivo is reused as the filter pattern here, replacing the name from the last
        ' split.
        locNmArquivo = "*.txt"

        ' Avoids a doubled backslash when the stored directory already ends with one, as it does
        ' after a split.
        If Right(locnmDir, 1) = "\" Then
            txtNMArquivo.Text = locnmDir & locNmArquivo
        Else
            txtNMArquivo.Text = locnmDir & "\" & locNmArquivo
        End If

        cmdAchaArquivo.Filter = "Arquivos Txt(" & locNmArquivo & ")|" & locNmArquivo & "|Todos Arquivos (*.*)|*.*"
        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = ".txt"
        ' The dialog starts in the stored directory, or in the current directory when none has
        ' been stored yet.
        cmdAchaArquivo.InitDir = If(locnmDir <> "", locnmDir, CurDir6(""))
        cmdAchaArquivo.FileName = ""
        cmdAchaArquivo.DialogTitle = "Abrir"
        cmdAchaArquivo.Action = 1

        ' The outcome is judged by Err.Number. Only when it is 0 is the chosen FileName copied
        ' into the field; otherwise the field keeps the *.txt pattern set above.
        If Err.Number = 0 Then

            txtNMArquivo.Text = cmdAchaArquivo.FileName
            locnmDir = " "
            locNmArquivo = " "

            For i = Len6(txtNMArquivo.Text) To 1 Step -1
                If InStr(i, txtNMArquivo.Text, "\", vbTextCompare) > 0 Then
                    locnmDir = Mid(txtNMArquivo.Text, 1, InStr(i, txtNMArquivo.Text, "\", vbTextCompare))
                    locNmArquivo = Mid(txtNMArquivo.Text, Len6(locnmDir) + 1, Len6(txtNMArquivo.Text))
                    Exit For
                End If
            Next

            If locNmArquivo = "" Then locNmArquivo = txtNMArquivo.Text

        End If

        ' Focus returns to the path field whether or not a file was picked.
        supVoltaCampo(txtNMArquivo)

    End Sub

    '09/11/2009
    Public Function BuscaDescricaoX(ByVal parTabela, ByVal parCodigo, ByVal parCodigo2, ByVal parCampoChave, ByVal parCampoDescricao) As String

        ' Returns the description column for one code from a lookup table in the company database,
        ' or an empty string when no row matches or the query fails. The code is trimmed, its
        ' quotes are doubled and it is wrapped in double quotes; parCodigo2 is appended unquoted
        ' as the cdNota value. Example: table CNABOcorrenciasArquivoRetorno, code 03 and 14 build
        ' a query on cdOcorrencia = "03" and cdNota = 14.
        BuscaDescricaoX = ""

        Dim locDaoF As DAORecordset

        If supCreateRecordset("select " & parCampoDescricao & " from " &
                                  parTabela & " where " & parCampoChave & " = " &
                                  Chr(34) & supDuplicaAspas(Trim(CStr(parCodigo))) & Chr(34) &
                                  " and cdNota = " & parCodigo2,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.leituraSomente,
                                  glbPlataforma,
                                  locDaoF) = True Then
            If Not locDaoF.EOF Then
                BuscaDescricaoX = locDaoF(parCampoDescricao).Value
            End If
            ' The lookup recordset is closed whether or not a row was found.
            locDaoF.Close()
        End If
    End Function

    ''' <summary>
    ''' Asks for confirmation. Yes sets locCancela, so the print loop stops at its next pass; No
    ''' clears it.
    ''' </summary>
    Private Sub cmdCancelaProcesso_Click()

        Try
            If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                locCancela = True
            Else
                locCancela = False
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Empties the path field and puts focus back on it.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            txtNMArquivo.Clear()

            supVoltaCampo(txtNMArquivo)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Applies the default form properties and then runs Criarel, so the report parameter rows are
    ''' in place before any print.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Seta as propriedades default para o form
            ajustaPropriedadesPadrao(Form)

            Call Criarel()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' When focus leaves the path field, field validation runs and the handler stops if it fails.
    ''' Otherwise it checks that the field is filled and ignores the result.
    ''' </summary>
    Public Sub txtNmArquivo_Leave()

        Try

            If Not supValidaCampo(txtNMArquivo) Then Exit Sub

            supCampoPreenchido(txtNMArquivo)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
