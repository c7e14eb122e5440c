' Builds the repeated-field filter list for a report formatting and sizes the condition grid and
' form to match, strips accents from text, and checks whether a formatting contains a given field.
' CarregaCamposFiltroRel reads the formatting code from mskCdFormatacao and the type from
' glbTipoFormatacao, fills the shared ArrayFiltroRel table from a database snapshot, then sets
' trgCondicao's row count and visibility and the form height. funVerificaXML opens its own
' recordset on snpWork and closes it whatever the outcome.
Imports System.Data.Odbc
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports GP.Comuns.CampoGeradorCodigo
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VBMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.FileStuff


Partial Public Class clrGeradorRelatorio
    Inherits SUControlador

    ''' <summary>
    ''' Masked input whose text, converted with Val and CLng, is the formatting code that selects
    ''' the fields.
    ''' </summary>
    Public WithEvents mskCdFormatacao As ISUMask
    ''' <summary>
    ''' Condition grid whose row count follows the number of entries loaded into ArrayFiltroRel.
    ''' </summary>
    Public WithEvents trgCondicao As ISUGrid


    Private Sub CarregaCamposFiltroRel()
        ' Resets the table to an empty slot 0 in the second dimension, so loaded fields start at
        ' index 1 and the upper bound equals the field count.
        ReDim ArrayFiltroRel(10, 0)

        'Monta o SELECT SQL
        glbSQL = "Select GeradorCampo.*, CampoBaseDadosGerador.nmBanco, CampoBaseDadosGerador.nmTabelaDB, CampoBaseDadosGerador.nmCampo from GeradorCampo, CampoBaseDadosGerador"
        glbSQL = glbSQL & " where GeradorCampo.cdCampo = CampoBaseDadosGerador.cdCampo"
        ' A blank or non-numeric mask gives Val 0, so the query looks up formatting code 0.
        glbSQL = glbSQL & " and cdFormatacao = " & CLng(Val(mskCdFormatacao.Text))
        glbSQL = glbSQL & " and CdTipoFormatacao = " & glbTipoFormatacao
        glbSQL = glbSQL & " and cdTipoRegistro = 2"
        glbSQL = glbSQL & " and CampoBaseDadosGerador.idRepeticao = 'S'"
        glbSQL = glbSQL & " and CampoBaseDadosGerador.nmTabelaDB <> '" & "SEM_TABELA" & "'"

        'FICHA FINANCEIRA NAO ENTRA NO CAMPOS REPETIDOS DA TELA DE FORMATACAO DE RELATORIOS
        glbSQL = glbSQL & " and CampoBaseDadosGerador.nmTabelaDB <> 'fichafinanceira'"

        ' On failure the array stays empty and the grid and form are left as they were.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Sub
        End If

        Do While Not glbSnapShot.EOF
            ' Grows the second dimension by one per record, keeping earlier entries; the first
            ' dimension stays 10.
            ReDim Preserve ArrayFiltroRel(10, UBound6(ArrayFiltroRel, 2) + 1)
            ArrayFiltroRel(1, UBound6(ArrayFiltroRel, 2)) = glbSnapShot("cdCampo").Value

            'PASSA O TITULO DO CAMPO OU A SUA FORMATACAO DE DATA
            If Trim(glbSnapShot("dsFormula").Value) <> "& # " Then
                ' The label gets characters 7 to 10 of the formula appended. For a formula like
                ' "xxxxxx2024", the label becomes the field title, a space, and "2024".
                ArrayFiltroRel(2, UBound6(ArrayFiltroRel, 2)) = glbSnapShot("dsCampo").Value & " " & Format6(Mid(glbSnapShot("dsFormula").Value, 7, 4), "####", 0, 0)
            Else
                ArrayFiltroRel(2, UBound6(ArrayFiltroRel, 2)) = glbSnapShot("dsCampo").Value
            End If

            ' Slots 3 and 4 start empty for each field.
            ArrayFiltroRel(3, UBound6(ArrayFiltroRel, 2)) = ""
            ArrayFiltroRel(4, UBound6(ArrayFiltroRel, 2)) = ""
            ArrayFiltroRel(5, UBound6(ArrayFiltroRel, 2)) = glbSnapShot("tpCampo").Value
            ArrayFiltroRel(6, UBound6(ArrayFiltroRel, 2)) = glbSnapShot("nrTamanhoCampo").Value
            ArrayFiltroRel(7, UBound6(ArrayFiltroRel, 2)) = glbSnapShot("nrDecimaisCampo").Value
            ArrayFiltroRel(8, UBound6(ArrayFiltroRel, 2)) = glbSnapShot("nmTabelaDB").Value
            ArrayFiltroRel(9, UBound6(ArrayFiltroRel, 2)) = glbSnapShot("nmCampo").Value

            'DESENVOLVIMENTO DE ALGORITMO PARA CONSIDERAR AS TABELAS VARIÁVEIS PARA CAMPOS REPETIDOS
            ArrayFiltroRel(10, UBound6(ArrayFiltroRel, 2)) = glbSnapShot("nrTabelaVariavel").Value

            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        'Compatibilidade com o componente externo
        trgCondicao.Rows = UBound6(ArrayFiltroRel, 2)
        trgCondicao.Refresh(0)
        ' With no fields the grid is hidden and the form takes the shorter height; otherwise the
        ' grid is shown at the taller height.
        If UBound6(ArrayFiltroRel, 2) = 0 Then
            trgCondicao.Visible = False
            supFormHeight(Form, 4660)
        Else
            trgCondicao.Visible = True
            supFormHeight(Form, 6960)
        End If
    End Sub

    '***************************************************************************
    ' Função que retira os acentos
    '***************************************************************************
    Public Function funTiraAcentuacao(ByVal pLinha) As Object

        Dim xLinha As String = ""
        Dim xChar As String = ""

        Dim xI As Short

        On Error GoTo ROT_ERRO
        ' Works one character at a time and builds the result in xLinha.
        For xI = 1 To Len6(pLinha)
            On Error GoTo ROT_ERRO
            On Error Resume Next

            xChar = Mid(pLinha, xI, 1)
            ' Accented letters of either case map to the lowercase plain letter, so "São" becomes
            ' "Sao" and "É" becomes "e". Unaccented capitals stay as they are.
            Select Case xChar
                Case "á", "à", "â", "ä", "ã"
                    xChar = "a"
                Case "Á", "À", "Â", "Ä", "Ã"
                    xChar = "a"
                Case "é", "è", "ê", "ë"
                    xChar = "e"
                Case "É", "È", "Ê", "Ë"
                    xChar = "e"
                Case "í", "ì", "î", "ï"
                    xChar = "i"
                Case "Í", "Ì", "Î", "Ï"
                    xChar = "i"
                Case "ó", "ò", "ô", "ö", "õ"
                    xChar = "o"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    xChar = "o"
                Case "ú", "ù", "û", "ü"
                    xChar = "u"
                Case "Ú", "Ù", "Û", "Ü"
                    xChar = "u"
                Case "ý", "ÿ"
                    xChar = "y"
                Case "Ý"
                    xChar = "y"
                Case "ç"
                    xChar = "c"
                Case "Ç"
                    xChar = "c"
                Case "ñ"
                    xChar = "n"
                Case "Ñ"
                    xChar = "n"
                Case "º"
                    xChar = "o"
                Case "ª"
                    xChar = "a"
                Case Else
                    ' Other characters are kept only in the printable ASCII range 32 to 126.
                    ' Anything else, such as a tab or a symbol outside that range, becomes a
                    ' space.
                    If Asc(xChar) > 31 And Asc(xChar) < 127 Then
                    Else
                        xChar = " "

                    End If
            End Select

            xLinha = xLinha + xChar
        Next

        funTiraAcentuacao = xLinha
        Exit Function


        '*** Rotina de tratamento de erros
ROT_ERRO:

        ' On this path the function shows the message and returns without a result, which is
        ' Nothing for an Object return.
        supSMsgBox("Ocorreu um erro na conversão da acentuação!", 16)

    End Function


    ''' <summary>
    ''' Returns True when the formatting of the given type has at least one row for field 9017.
    ''' </summary>
    Public Function funVerificaXML(ByVal parNrFormatacao As Object, ByVal parTipoFormatacao As Short) As Boolean
        Try
            Dim xSQL As String = $"
Select * from GeradorCampo 
where CdFormatacao = {CLng(Val(parNrFormatacao))}
  And CdTipoFormatacao = {parTipoFormatacao}
  And CdCampo = 9017"
            If Not supCreateRecordset(xSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                ' A failed query is raised as an exception carrying the ODBC error message,
                ' instead of being treated as a False result.
                Throw New Exception(glbMensagemErroODBC)
            End If
            Return Not snpWork.EOF
        Catch ex As Exception
            ' Rethrows with the original stack; the Finally block still closes snpWork.
            Throw
        Finally
            'Este procedimento está sendo executado pois estava gerando deadlock quando trabalha em ambiente multi-thread
            snpWork.Close()
        End Try
    End Function


End Class
