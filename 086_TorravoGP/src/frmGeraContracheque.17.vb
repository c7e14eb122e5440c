' Helper routines for the form's batch generation over the selection recordset snpSelecao. They
' detect when the next row belongs to a different employee or contract, take '@'-separated items
' off a selection string one at a time, total two specific codes from FichaFinanceira, build field
' metadata plus a column list from the fields linked to report type 3, and strip accents from
' text. All of them work through form-level state such as locMatricula, locSqcontrato, TabSelecao
' and LocSqlCampos rather than through parameters, so the caller must set that state before
' calling them.
Imports System.Runtime.InteropServices.WindowsRuntime
Imports System.Windows.Forms
Imports GP.DAO
Imports GP.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Class frmGeraContracheque
    Inherits frmBase



    ''' <summary>
    ''' Reads the keys of the row now under snpSelecao and sets locUltimoCcheque to -1 when
    ''' cdMatricula or sqContrato differs from the current locMatricula/locSqcontrato, otherwise 0;
    ''' for example current 10/1 against next 10/2 gives -1. At EOF the next keys become 0, so a
    ''' nonzero current employee also yields -1.
    ''' </summary>
    Private Sub QuebraCcheque()

        If snpSelecao.EOF Then
            locProximaMatricula = 0
            locProximasqContrato = 0
            locProximaVerba = 0
            locProximaRetificacao = ""
        Else
            locProximaMatricula = snpSelecao("cdMatricula").Value
            locProximasqContrato = snpSelecao("sqContrato").Value

            ' The bookmark is cloned so the position of the next row can be restored later; at EOF
            ' it is not touched and keeps its previous value.
            locProximoBookMark = VB6Support.CloneArray6(snpSelecao.Bookmark, False)
            locProximaVerba = snpSelecao("cdVerba").Value
            locProximaRetificacao = snpSelecao("inRetificacao").Value

        End If

        If (locProximaMatricula <> locMatricula) Or (locProximasqContrato <> locSqcontrato) Then
            locUltimoCcheque = -1
        Else
            locUltimoCcheque = 0
        End If

    End Sub

    ''' <summary>
    ''' Returns the text before the first "@" and removes that text and the "@" from LocItemSelect,
    ''' so repeated calls consume the list; "A@B@C" returns "A" and leaves "B@C". Without "@" the
    ''' whole string is returned and LocItemSelect is left unchanged; when it is empty the result is
    ''' Nothing.
    ''' </summary>
    Private Function RetiraMascara() As Object
        Try
            If LocItemSelect <> "" Then
                If InStr(LocItemSelect, "@") > 0 Then
                    RetiraMascara = Strings.Left(LocItemSelect, InStr(LocItemSelect, "@") - 1)
                    ' Keeps Len minus the "@" position characters from the right: for "A@B@C", 5 -
                    ' 2 = 3 gives "B@C".
                    LocItemSelect = Strings.Right(LocItemSelect, VB6Methods.Len6(LocItemSelect) - (InStr(LocItemSelect, "@")))
                Else
                    RetiraMascara = LocItemSelect
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Reads the FichaFinanceira rows of the current employee, contract, competence month,
    ''' calculation type and sequence, restricted to the codes in LocVerbasEspec with inRetificacao
    ''' "B". It then stores codes 1155 and 1157 and their sum in LocProvVant.
    ''' </summary>
    Private Sub SelecionaVerbasEspecificas()

        glbSQL = "Select * FROM FichaFinanceira WHERE"
        glbSQL = glbSQL & " cdMatricula = " & locMatricula
        glbSQL = glbSQL & " AND sqContrato =  " & locSqcontrato
        ' Builds day 1 of the masked month/year and formats it month-first inside # delimiters as
        ' a date literal.
        glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & mskDataCompetencia(0).FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo(0).Text)

        ' LocVerbasEspec must hold a non-empty comma-separated code list, or the IN clause is
        ' invalid.
        glbSQL = glbSQL & " AND cdVerba in(" & LocVerbasEspec & ")"
        glbSQL = glbSQL & " AND inRetificacao = " & Chr(34) & "B" & Chr(34) 'APOSENTADORIA (26/03/2014)

        ' The totals are reset and recomputed only when supCreateRecordset returns False;
        ' otherwise the earlier values of LocProventos, LocVantagens and LocProvVant remain.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpVerbasEspec) Then
            LocProventos = 0
            LocVantagens = 0
            Do Until snpVerbasEspec.EOF
                ' If a code occurs in more than one row, the last row's vlMensal replaces the
                ' earlier ones instead of being added.
                If snpVerbasEspec("cdVerba").Value = 1155 Then
                    'Comando acima avalia se tem verba Proventos
                    LocProventos = snpVerbasEspec("vlMensal").Value
                ElseIf snpVerbasEspec("cdVerba").Value = 1157 Then
                    'Comando acima avalia se tem verba Vantagens
                    LocVantagens = snpVerbasEspec("vlMensal").Value
                End If
                snpVerbasEspec.MoveNext()
            Loop

            LocProvVant = LocProventos + LocVantagens

        End If

    End Sub
    ''' <summary>
    ''' Fills TabSelecao with one entry per field of report type 3, ordered by description, after
    ''' checking that its required attributes are present. It then builds LocSqlCampos, a select
    ''' list of the fields belonging to the Pessoa, Funcionario and localcontabil tables.
    ''' </summary>
    Private Sub subMoveParametrosBoletimForm()
        Dim locErro As String
        Dim locIndice As Short
        locErro = ""
        glbSQL = "SELECT TipoRelatorioXCampo.cdTipoRelatorio, CampoBaseDados.* "
        glbSQL = glbSQL & " FROM CampoBaseDados, TipoRelatorioXCampo"
        glbSQL = glbSQL & " WHERE CampoBaseDados.cdCampo = TipoRelatorioXCampo.cdCampo"
        glbSQL = glbSQL & " AND   TipoRelatorioXCampo.cdTipoRelatorio = 3"
        glbSQL = glbSQL & " ORDER BY CampoBaseDados.dsCampo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpCampoBoletim) Then

            'Atribuição dos valores para o vetor TabSelecao, que contém as informações dos
            'campos selecionados
            locIndice = -1
            Do Until snpCampoBoletim.EOF
                locErro = ""
                'Reserva uma posição para o campo selecionado an matriz
                locIndice = locIndice + 1
                ' A slot is reserved before validation, so an invalid field leaves an empty entry
                ' and indices keep following row order.
                ReDim Preserve TabSelecao(locIndice)
                'Verifica a existência dos parâmetros do campo
                If IsNull(snpCampoBoletim("dsCampo").Value) Then
                    locErro = locErro & ", " & "Descrição do Campo"
                End If
                If IsNull(snpCampoBoletim("tpCampo").Value) Then
                    locErro = locErro & ", " & "Tipo de campo"
                End If
                If IsNull(snpCampoBoletim("nrTamanho").Value) Then
                    locErro = locErro & ", " & "Tamanho do campo"
                End If
                If IsNull(snpCampoBoletim("nrDecimais").Value) Then
                    locErro = locErro & ", " & "Quantidade de decimais"
                End If
                If IsNull(snpCampoBoletim("nmCampo").Value) Then
                    locErro = locErro & ", " & "Identificação do campo inexistente"
                End If
                If locErro <> "" Then
                    ' Marks the parameters invalid and reports that field, but the loop goes on
                    ' with the remaining fields.
                    locParametrosInvalidos = -1
                    supSMsgBox("Parâmetro(s) do campo " & snpCampoBoletim("nrCampoBoletim").Value & _
                        " com valores inválidos em: " & locErro & ".", vbOKOnly + vbCritical)
                Else
                    TabSelecao(locIndice).nmTabela = snpCampoBoletim("nmTabela").Value
                    TabSelecao(locIndice).nrCampoBoletim = snpCampoBoletim("cdCampo").Value
                    TabSelecao(locIndice).dsLabelTela = snpCampoBoletim("dsCampo").Value
                    TabSelecao(locIndice).tpCampo = snpCampoBoletim("tpCampo").Value
                    TabSelecao(locIndice).vlTamanhoCampo = snpCampoBoletim("nrTamanho").Value
                    TabSelecao(locIndice).vlDecimaisCampo = snpCampoBoletim("nrDecimais").Value
                    ' A nonzero cdChaveEstrangeira marks the field with "S", otherwise "N".
                    If Val(snpCampoBoletim("cdChaveEstrangeira").Value) = 0 Then
                        TabSelecao(locIndice).idConsistencia = "N"
                    Else
                        TabSelecao(locIndice).idConsistencia = "S"
                    End If
                    TabSelecao(locIndice).dsIdentificacaoCampo = snpCampoBoletim("nmCampo").Value
                    If snpCampoBoletim("tpCampo").Value = "N" Then
                        ' Numeric fields get a zero default text with a comma decimal separator
                        ' matching nrDecimais from 0 to 4; for 0 a numeric 0 is stored, and other
                        ' counts leave dsConteudo unset.
                        Select Case snpCampoBoletim("nrDecimais").Value
                            Case 0
                                TabSelecao(locIndice).dsConteudo = 0
                            Case 1
                                TabSelecao(locIndice).dsConteudo = "0,0"
                            Case 2
                                TabSelecao(locIndice).dsConteudo = "0,00"
                            Case 3
                                TabSelecao(locIndice).dsConteudo = "0,000"
                            Case 4
                                TabSelecao(locIndice).dsConteudo = "0,0000"
                        End Select
                    End If
                    TabSelecao(locIndice).dsIdentificacaoCampo = IIf(IsNull(snpCampoBoletim("nmCampo").Value), " ", snpCampoBoletim("nmCampo").Value)
                End If
                snpCampoBoletim.MoveNext()
            Loop
            snpCampoBoletim.Close()

            glbSQL = "Select CampoBaseDados.* from TipoRelatorioXCampo,CampoBaseDados "
            glbSQL = glbSQL & " where cdTipoRelatorio = 3"
            glbSQL = glbSQL & " and CampoBaseDados.cdCampo = TipoRelatorioXCampo.cdCampo"
            glbSQL = glbSQL & " and (nmTabela = 'Pessoa' or nmTabela = 'Funcionario' or nmTabela = 'localcontabil')" '14/03/2005
            ' No recordset argument is passed, so the rows are read through glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then

                LocSqlCampos = "Select "

                Do Until glbSnapShot.EOF 'MECANISMO ABAIXO PARA RETIRAR OS CAMPOS MENSAGEM (27/11/2013)
                    If Not glbSnapShot("cdCampo").Value = 1023 Then
                        If InStr(UCase(glbSnapShot("nmCampo").Value), "DSMENSAGEM") = 0 Then
                            ' Takes up to 30 characters after the first "." of nmCampo and
                            ' prefixes nmTabela, so "Pessoa.nmPessoa" gives "Pessoa.nmPessoa,". A
                            ' name without "." is used whole, and every item ends with a comma,
                            ' including the last.
                            LocSqlCampos = LocSqlCampos & glbSnapShot("nmTabela").Value & "." & Mid(glbSnapShot("nmCampo").Value, InStr(glbSnapShot("nmCampo").Value, ".") + 1, 30) & ","
                        End If
                    End If

                    glbSnapShot.MoveNext()

                Loop
                glbSnapShot.Close()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Maps accented Latin letters to their plain capital, "º" to O and "ª" to A, and replaces any
    ''' other character outside codes 32–126 with a space, then uppercases the result; "Ação nº"
    ''' becomes "ACAO NO".
    ''' </summary>
    Private Function TiraAcentuacao(ByVal pLinha) As Object

        Dim balam As String
        Dim I As Short
        Dim NovaStr As String

        NovaStr = ""
        For I = 1 To VB6Methods.Len6(pLinha)
            On Error GoTo L73
            On Error Resume Next
            balam = Mid(pLinha, I, 1)
            Select Case balam
                Case "á", "à", "â", "ä", "ã"
                    balam = "A"
                Case "Á", "À", "Â", "Ä", "Ã"
                    balam = "A"
                Case "é", "è", "ê", "ë"
                    balam = "E"
                Case "É", "È", "Ê", "Ë"
                    balam = "E"
                Case "í", "ì", "î", "ï"
                    balam = "I"
                Case "Í", "Ì", "Î", "Ï"
                    balam = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    balam = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    balam = "O"
                Case "ú", "ù", "û", "ü"
                    balam = "U"
                Case "Ú", "Ù", "Û", "Ü"
                    balam = "U"
                Case "ý", "ÿ"
                    balam = "Y"
                Case "Ý"
                    balam = "Y"
                Case "ç"
                    balam = "C"
                Case "Ç"
                    balam = "C"
                Case "ñ"
                    balam = "N"
                Case "Ñ"
                    balam = "N"
                Case "º"
                    balam = "O"
                Case "ª"
                    balam = "A"
                Case Else
                    ' Printable ASCII is kept as it is; the empty Then branch leaves balam
                    ' unchanged.
                    If Asc(balam) > 31 And Asc(balam) < 127 Then
                    Else
                        balam = " "
                    End If
            End Select
            'Insere a letra ja limpa
            NovaStr = NovaStr & balam
        Next
        ' Return leaves before label L73, so the error message runs only when execution jumps
        ' there.
        Return UCase(NovaStr)
L73:
        supSMsgBox("Ocorreu um erro na conversão da acentuação!", vbCritical + vbOKOnly)
    End Function
End Class
