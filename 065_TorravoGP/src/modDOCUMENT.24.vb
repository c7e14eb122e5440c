' Turns internal document field names (mostly prefixed "CI_") into printable values.
' funFDCamposInternos strips an optional "#n" suffix from the name, upper-cases it and dispatches
' to a formatter or helper that fills the by-reference parRetornoCampo. Many cases read the
' current row of glbMatrizSnapShot at parNrIndice; the database helpers use the shared
' fd_cdMatricula and fd_sqContrato values. All helpers share glbSQL and glbSnapShot, so each
' closes the recordset before its next query, and no caller can expect glbSnapShot to keep an
' earlier result.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports System.Data.SqlClient
Imports GP.Dominio
Partial Public Module modDOCUMENT

    ''-------------------------------------------------------------------------------------------------------------------------
    '' REGRAS DE NEGOCIO...
    ''-------------------------------------------------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------------------------------------------
    'Função Principal (Nome tem que ser sempre este)
    '-----------------------------------------------------------------------------------------------------------------------
    Public Function funFDCamposInternos(ByVal parNrIndice As Short, parNrQuery As Short, ByVal parNmCampo As String, ByRef parRetornoCampo As Object, ByVal dadosSelecaoFuncionario As Seleciona) As Short

        ' Stays 0 unless the value resolves blank; when an exception is caught the message is
        ' shown and 0 is still returned, not 99.
        Dim vCdOcorrencia As Short
        Dim vNmCampoComp As String = ""
        Dim vCont As Short

        Try
            ' Starts as a single space, so a name matching no Case, or a code matching no inner
            ' Case, ends blank and yields 99 below.
            parRetornoCampo = " "

            ' A "#" suffix carries a counter: the first 13 characters become the name and the text
            ' after "#" becomes vCont. Example: "CI_VALORFICHA#3" gives "CI_VALORFICHA" and vCont
            ' 3. Only CI_VALORFICHA uses vCont.
            If InStr(parNmCampo, "#") <> 0 Then
                vNmCampoComp = Left(parNmCampo, 13)
                vCont = Right(parNmCampo, Len6(parNmCampo) - InStr(parNmCampo, "#"))
            Else
                vNmCampoComp = parNmCampo
            End If

            Select Case UCase(vNmCampoComp)
                Case "CI_DTPERIODODE"
                    parRetornoCampo = CI_DTPERIODODE()
                Case "CI_DTPERIODOATE"
                    parRetornoCampo = CI_DTPERIODOATE()
                Case "CI_DSORGAOLOTACAO" : parRetornoCampo = CI_DSORGAOLOTACAO()
                Case "CI_CNAE" : parRetornoCampo = CI_CNAE()
                Case "CI_FOTOP"
                    ' Past the end of the snapshot, CI_FOTO gets person code 0; otherwise it gets
                    ' cdPessoa of the current row. The three photo cases differ only in the size
                    ' pair: 60/45, 120/90 and 270/210.
                    If glbMatrizSnapShot(parNrIndice).EOF Then
                        parRetornoCampo = CI_FOTO(0, 60, 45)
                    Else
                        parRetornoCampo = CI_FOTO(glbMatrizSnapShot(parNrIndice)("cdPessoa").Value, 60, 45)
                    End If
                Case "CI_FOTOM"
                    If glbMatrizSnapShot(parNrIndice).EOF Then
                        parRetornoCampo = CI_FOTO(0, 120, 90)
                    Else
                        parRetornoCampo = CI_FOTO(glbMatrizSnapShot(parNrIndice)("cdPessoa").Value, 120, 90)
                    End If
                Case "CI_FOTOG"
                    If glbMatrizSnapShot(parNrIndice).EOF Then
                        parRetornoCampo = CI_FOTO(0, 270, 210)
                    Else
                        parRetornoCampo = CI_FOTO(glbMatrizSnapShot(parNrIndice)("cdPessoa").Value, 270, 210)
                    End If
                Case "CI_TIPOREABILITACAO"
                    Select Case glbMatrizSnapShot(parNrIndice)("TpReabilitacao").Value
                        Case "N" : parRetornoCampo = "Não Aplicável"
                        Case "B" : parRetornoCampo = "Beneficiário Reabilitado"
                        Case "P" : parRetornoCampo = "Portador de Deficiência Habilitado"
                    End Select
                Case "CI_TIPOPAGAMENTO"

                    Select Case glbMatrizSnapShot(parNrIndice)("tpPagamento").Value
                        Case "M" : parRetornoCampo = "Mensalista"
                        Case "D" : parRetornoCampo = "Diarista"
                        Case "H" : parRetornoCampo = "Horista"
                        Case "T" : parRetornoCampo = "Tarefa"
                    End Select
                ' Both hour fields start from nrHorasDia of the current row. Weekly is formatted
                ' "0.00" and monthly "##0.00".
                Case "CI_HORASSEMANAIS" : parRetornoCampo = Format6(CI_HorasSemanais(glbMatrizSnapShot(parNrIndice)("nrHorasDia").Value), "0.00", 0, 0)
                Case "CI_HORASMENSAIS" : parRetornoCampo = Format6(CI_HorasMensais(glbMatrizSnapShot(parNrIndice)("nrHorasDia").Value), "##0.00", 0, 0)

                Case "CI_VLSALARIO", "CI_DSSALARIO"
                    ' The salary is read from fd_retSlrFixoFaixaMes after this call. It is looked
                    ' up from the contract and calculation date held in the fd_ values.
                    BuscaSalarioFD(fd_cdMatricula, fd_sqContrato, fd_cdEscalaTrabalho, 0, fd_DataCalculo, fd_retTpPagto, fd_retSlrFixo, fd_retSlrFaixa, fd_retUltimoDiaMes, fd_retDiasSlrFixo, fd_retDiasSlrFaixa, fd_retDiasValidade, fd_retSlrFixoFaixaMes, 0, 0)

                    ' This test uses the raw parNmCampo. CI_DSSALARIO gives the amount written out
                    ' in words through NumeroPorExtenso, and CI_VLSALARIO gives the number itself.
                    If UCase(parNmCampo) = "CI_DSSALARIO" Then
                        parRetornoCampo = glbGenericas.NumeroPorExtenso(CDec(fd_retSlrFixoFaixaMes), True)
                    Else
                        parRetornoCampo = fd_retSlrFixoFaixaMes
                    End If

                Case "CI_DATASISTEMA"
                    parRetornoCampo = Format6(Now, "dd/mm/yyyy", 0, 0)
                Case "CI_DATAINICIOSELECIONA"
                    parRetornoCampo = dadosSelecaoFuncionario.dtDe
                Case "CI_DATAFIMSELECIONA"
                    parRetornoCampo = dadosSelecaoFuncionario.dtAte
                Case "CI_TOTALVALE", "CI_TOTALQTDEVALE"
                    ' The full field name is passed on so the helper can tell which of the two
                    ' fields was asked for. The CNPJ helpers below receive it the same way.
                    parRetornoCampo = CI_ValeTrasnporte(parNmCampo, parNrQuery)
                Case "CI_CNPJ", "CI_CNPJ_F"
                    parRetornoCampo = CI_CNPJ(parNrIndice, parNmCampo, parNrQuery)
                Case "CI_CNPJ_N"
                    parRetornoCampo = CI_CNPJ_N(parNrIndice, parNmCampo, parNrQuery)
                Case "CI_CPF_PESSOA"
                    ' The person and candidate cases read the same nrCPF column. The masked form
                    ' gives, for example, 12345678901 as 123.456.789-01. The "_ZEROS" form pads to
                    ' eleven digits, so 1234 becomes 00000001234.
                    parRetornoCampo = Format6(glbMatrizSnapShot(parNrIndice)("nrCPF").Value, "000\.000\.000-00", 0, 0)
                Case "CI_CPF_PESSOA_ZEROS"
                    parRetornoCampo = Format6(glbMatrizSnapShot(parNrIndice)("nrCPF").Value, "00000000000", 0, 0)
                Case "CI_CPF_CANDIDATO"
                    parRetornoCampo = Format6(glbMatrizSnapShot(parNrIndice)("nrCPF").Value, "000\.000\.000-00", 0, 0)
                Case "CI_CPF_CANDIDATO_ZEROS"
                    parRetornoCampo = Format6(glbMatrizSnapShot(parNrIndice)("nrCPF").Value, "00000000000", 0, 0)
                Case "CI_CEP_PESSOA"
                    parRetornoCampo = Format6(glbMatrizSnapShot(parNrIndice)("cdCep").Value, "00000-000", 0, 0)
                Case "CI_NRREGISTRO"
                    ' The registration number is grouped by CI_nrRegistro according to its length.
                    parRetornoCampo = CI_nrRegistro(glbMatrizSnapShot(parNrIndice)("nrRegistro").Value)
                Case "CI_VALORFICHA"
                    ' vCont is the number from the "#" suffix, or 0 without one. The document
                    ' being printed is identified through glbDocumentoImpressao.
                    parRetornoCampo = CI_VALORFICHA(parNrQuery, glbDocumentoImpressao.cdTipoDocumento, glbDocumentoImpressao.nrDocumento, glbDocumentoImpressao.nrSequencia, glbDocumentoImpressao.tpCalculo, glbDocumentoImpressao.SqCalculo, vCont)
                Case "CI_LOCALCONTABIL"
                    parRetornoCampo = CI_LOCALCONTABIL()
                Case "CI_LOCALCONTABILCD"
                    parRetornoCampo = CI_LOCALCONTABILCD()
                Case "CI_FUNCAOCARGO"
                    parRetornoCampo = CI_FUNCAOCARGO()
                Case "CI_DESCFUNCAOCARGO"
                    parRetornoCampo = CI_DESCFUNCAOCARGO()
                Case "CI_NUMDEPABONO"
                    parRetornoCampo = CI_NUMDEPABONO(dadosSelecaoFuncionario)
                Case "CI_NUMDEPSALFAMILIA"
                    parRetornoCampo = CI_NUMDEPSALFAMILIA(dadosSelecaoFuncionario)
                Case "CI_GRUPOCBOFUNCAOCARGO"
                    parRetornoCampo = CI_GRUPOCBOFUNCAOCARGO()
                Case "CI_CBOFUNCAOCARGO"
                    parRetornoCampo = CI_CBOFUNCAOCARGO()
                Case "CI_DESNUMSEQFAIXSAL"
                    parRetornoCampo = CI_DESNUMSEQFAIXSAL()
                Case "CI_DESNUMSEQFAIXSALLIM"
                    parRetornoCampo = CI_DESNUMSEQFAIXSALLIM()
                Case "CI_NRDEPIRRF"
                    parRetornoCampo = CI_NRDEPIRRF(dadosSelecaoFuncionario)
                Case "CI_NRSEQIFUNCIONAL"
                    parRetornoCampo = CI_NRSEQIFUNCIONAL()
                Case "CI_CDGRIFUNCIONAL"
                    parRetornoCampo = CI_CDGRIFUNCIONAL()
                ' UCase on the literals lets these labels match the upper-cased name. The last
                ' four have no "CI_" prefix and receive the row index.
                Case UCase("CI_dsTpRegimeContrato")
                    parRetornoCampo = CI_dsTpRegimeContrato()
                Case UCase("dsNrDiasTrabalhados")
                    parRetornoCampo = CI_dsNrDiasTrabalhados(parNrIndice)
                Case UCase("dsNrDiasTrabalhadosDet")
                    parRetornoCampo = CI_dsNrDiasTrabalhadosDet(parNrIndice)
                Case UCase("dsNrDiasAusencia")
                    parRetornoCampo = CI_dsNrDiasAusencia(parNrIndice)
                Case UCase("dsNrDiasAusenciaDet")
                    parRetornoCampo = CI_dsNrDiasAusenciaDet(parNrIndice)
            End Select

            ' Trim works on numeric results too, since Option Strict is off.
            If Trim(parRetornoCampo) = "" Then
                vCdOcorrencia = 99
            Else
                vCdOcorrencia = 0
            End If
        Catch Erro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

        funFDCamposInternos = vCdOcorrencia

    End Function

    ''' <summary>
    ''' Returns the lotação name for the contract's local. The code is cut to the number of levels
    ''' set in CTCParametro. Any query that finds nothing or fails leaves "(Não Encontrado)".
    ''' </summary>
    Function CI_DSORGAOLOTACAO() As String

        Dim vCdOrganograma As Short
        Dim vNNiveis As Short
        Dim Auxiliar As String = String.Empty

        CI_DSORGAOLOTACAO = "(Não Encontrado)"

        ' CTCParametro supplies the organogram code and the level count used below.
        glbSQL = "SELECT * FROM CTCParametro"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then

                vCdOrganograma = glbSnapShot("cdOrganograma").Value
                vNNiveis = glbSnapShot("nrNivel").Value

                glbSnapShot.Close()
                ' Não pode pegar o local
                glbSQL = "SELECT L.cdLotacao FROM Funcionario F, Lotacao L WHERE F.cdMatricula = " & fd_cdMatricula & " AND F.sqContrato = " & fd_sqContrato & " AND L.cdLocal = F.cdLocal AND L.cdOrganograma = " & vCdOrganograma
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) Then
                    GoTo Erro
                End If
                If Not glbSnapShot.EOF Then

                    ' The code gets the organogram's mask, is cut to vNNiveis levels, then loses
                    ' the mask. The cut code is the key of the second lookup.
                    Auxiliar = supEditaMascara(glbSnapShot("cdLotacao").Value, ProcuraMascaraLotacao(vCdOrganograma))
                    Auxiliar = supRetornaNNiveisMascara(Auxiliar, vNNiveis)
                    Auxiliar = supTiraMascara(Auxiliar, vNNiveis)

                    glbSnapShot.Close()
                    ' Single quotes are doubled because the code is placed inside a SQL string
                    ' literal.
                    glbSQL = "SELECT L.nmLotacao FROM Lotacao L WHERE L.cdOrganograma = " & vCdOrganograma & " AND L.cdLotacao = '" & Replace(Auxiliar, "'", "''") & "'"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) Then
                        GoTo Erro
                    End If
                    CI_DSORGAOLOTACAO = glbSnapShot("nmLotacao").Value

                End If
            End If

            glbSnapShot.Close()
        End If

        Exit Function
' A failed query jumps here and returns whatever default or value is already set.
Erro:

    End Function

    ''' <summary>
    ''' End date: the contract's dtRescisao when its Funcionario row exists. Otherwise it comes from
    ''' the HISTORICOFUNDOPREVIDENCIA row with the latest dtFim, taking its dtInicio. With neither,
    ''' it returns "01/01/1900".
    ''' </summary>
    Function CI_DTPERIODOATE() As String
        Dim vDataMAX As String

        ' Dates are kept as "YYYY/MM/DD" text so they compare correctly as strings.
        vDataMAX = "1900/01/01"

        glbSQL = "SELECT dtRescisao FROM Funcionario WHERE cdMatricula = " & fd_cdMatricula & " AND sqContrato = " & fd_sqContrato
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                vDataMAX = Format6(glbSnapShot("dtRescisao").Value, "YYYY/MM/DD", 0, 0)
                glbSnapShot.Close()

            Else
                glbSQL = "SELECT * FROM HISTORICOFUNDOPREVIDENCIA " &
                         "WHERE cdMatricula = " & fd_cdMatricula & " AND sqContrato = " & fd_sqContrato &
                         "ORDER BY dtFim DESC "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) Then
                    GoTo Erro
                End If

                If Not glbSnapShot.EOF Then
                    vDataMAX = Format6(glbSnapShot("dtInicio").Value, "YYYY/MM/DD", 0, 0)
                End If
                glbSnapShot.Close()

            End If

            ' A failed first query skips this line, so the function returns Nothing.
            CI_DTPERIODOATE = Format6(vDataMAX, "DD/MM/YYYY", 0, 0)

        End If

Erro:

    End Function

    ''' <summary>
    ''' Start date: the later of dtLeiRPPS and the earliest history dtInicio. When that falls after
    ''' the end date from CI_DTPERIODOATE, the admission date replaces it.
    ''' </summary>
    Function CI_DTPERIODODE() As String
        Dim vDataMAX As String

        vDataMAX = "1900/01/01"

        glbSQL = "SELECT * FROM CTCParametro"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) Then
            ' If the parameter query fails, the function returns Nothing.
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            vDataMAX = Format6(glbSnapShot("dtLeiRPPS").Value, "YYYY/MM/DD", 0, 0)
        End If
        glbSnapShot.Close()

        glbSQL = "SELECT * FROM HISTORICOFUNDOPREVIDENCIA " &
               "WHERE cdMatricula = " & fd_cdMatricula & " AND sqContrato = " & fd_sqContrato &
               "ORDER BY dtInicio "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                ' As "YYYY/MM/DD" text, "2001/03/10" > "1999/05/01", so dtLeiRPPS 10/03/2001 is
                ' kept over an earlier history start.
                If Format6(glbSnapShot("dtInicio").Value, "YYYY/MM/DD", 0, 0) > vDataMAX Then
                    vDataMAX = Format6(glbSnapShot("dtInicio").Value, "YYYY/MM/DD", 0, 0)
                End If
            End If
            glbSnapShot.Close()

            CI_DTPERIODODE = Format6(vDataMAX, "DD/MM/YYYY", 0, 0)

            ' Both dates are brought back to "YYYY/MM/DD" before comparing. Example: start
            ' 10/03/2001 and end 01/01/1900 gives "1900/01/01" < "2001/03/10", so the start
            ' becomes dtAdmissao.
            If Format6(CI_DTPERIODOATE(), "YYYY/MM/DD", 0, 0) < Format6(CI_DTPERIODODE, "YYYY/MM/DD", 0, 0) Then
                glbSQL = "SELECT dtAdmissao FROM Funcionario WHERE cdMatricula = " & fd_cdMatricula & " AND sqContrato = " & fd_sqContrato

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) = True Then
                    If Not glbSnapShot.EOF Then
                        CI_DTPERIODODE = Format6(glbSnapShot("dtAdmissao").Value, "DD/MM/YYYY", 0, 0)
                        glbSnapShot.Close()
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Walks the mask one position at a time. Each "#" takes the next character of PConteudo, and
    ''' each separator is copied. Content up to 11 characters uses eleven "#"; longer content uses
    ''' the grouped mask.
    ''' </summary>
    Function CI_nrRegistro(PConteudo As String) As String
        Dim vCont, vContSub As Short
        Dim vMascara, vFormato As String

        vMascara = ""
        vFormato = ""

        If Len6(PConteudo) > 11 Then
            vMascara = "########### #### # #### ### ####### ##"
        Else
            vMascara = "###########"
        End If

        vFormato = ""
        vContSub = 0
        ' Example: "1234567890123" (13 characters) gives "12345678901 23". After the 13th
        ' character, the next "#" only raises vContSub to 14, and the following position exits.
        For vCont = 1 To Len6(vMascara)
            ' The loop ends only once vContSub has passed the content length. A separator straight
            ' after the last character is still appended; for 16 characters that gives a trailing
            ' space.
            If vCont > Len6(PConteudo) Then
                If Len6(PConteudo) > Len6(vMascara) Or vContSub > Len6(PConteudo) Then Exit For
            End If

            Select Case Mid(vMascara, vCont, 1)
                Case "."
                    vFormato = vFormato & Mid(vMascara, vCont, 1)
                Case ","
                    vFormato = vFormato & Mid(vMascara, vCont, 1)
                Case "-"
                    vFormato = vFormato & Mid(vMascara, vCont, 1)
                Case "/"
                    vFormato = vFormato & Mid(vMascara, vCont, 1)
                Case " "
                    vFormato = vFormato & Mid(vMascara, vCont, 1)
                Case Else
                    vContSub = vContSub + 1
                    ' "#" positions beyond the content add nothing, so short input comes back
                    ' unchanged, for example "12345" stays "12345".
                    If vContSub <= Len6(PConteudo) Then
                        vFormato = vFormato & Mid(PConteudo, vContSub, 1)
                    End If
            End Select
        Next vCont

        CI_nrRegistro = vFormato

    End Function

End Module
