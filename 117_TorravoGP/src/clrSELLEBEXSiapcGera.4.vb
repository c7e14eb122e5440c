' Prepares the SIAPC file-generation screen and cleans text for it. Form_Load fills the
' government-sector list, reads the saved parameters and proposes the next remittance number. It
' also defaults the employee selection to the reference month, then works out whether the current
' company groups others or is grouped under one. If it is grouped, it warns and closes the form.
' Form_Unload refuses to close while locProcessando is set. funTiraAcentuacao turns a line into
' plain uppercase ASCII.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrSELLEBEXSiapcGera
    Inherits SULibrary.SUControlador

    Public Sub Form_Load()
        Try
            ' The list is recreated on every load, so entries from an earlier use of the form are
            ' not carried over.
            lstDeparaLocalTrabalho = New List(Of LocalTrabalho)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Form)

            ' The order of these items fixes the index stored in inSetorGoverno: 0 is Autarquia
            ' and 6 is Prefeitura Municipal.
            cboSetorGoverno.AddItem("Autarquia", -1)
            cboSetorGoverno.AddItem("Câmara Municipal", -1)
            cboSetorGoverno.AddItem("Consórcio", -1)
            cboSetorGoverno.AddItem("Empresa", -1)
            cboSetorGoverno.AddItem("Fundação", -1)
            cboSetorGoverno.AddItem("Outros ", -1)
            cboSetorGoverno.AddItem("Prefeitura Municipal", -1)

            LimpaFormNovo(Form)

            Limpa_form()

            loccdMunicipio = 0

            If Not supCreateRecordset("SELECT * FROM SelleBexSiapcParametro", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma, snpWk) Then Exit Sub

            If Not snpWk.EOF Then
                mskCdcadastro.Text = snpWk("cdcadastro").Value
                mskCdcadastro.Description = BuscaDescricao("SelleBexSiapcCadastro", mskCdcadastro.Text, "Cdcadastro", "nmCadastro", "")
                ' Proposes the next remittance, for example a stored cdRemessa of 41 gives 42.
                locRemessa = snpWk("cdRemessa").Value + 1
                mskcdRemessa.Text = locRemessa
                locnmRemessa = snpWk("nmRemessa").Value
                txtnmRemessa.Text = locnmRemessa
                locinSetorGoverno = snpWk("inSetorGoverno").Value
                cboSetorGoverno.ListIndex = locinSetorGoverno
            End If
            snpWk.Close()

            LeCadastroSIAPC()

            dadosSelecaoFuncionario.dtDe = glbDtRef
            ' Adds one month and then subtracts one day. If glbDtRef is 01/03, this gives 01/04
            ' and then 31/03, the last day of that month.
            dadosSelecaoFuncionario.dtAte = DateAdd("d", -1, DateAdd("m", 1, CDate(glbDtRef)))

            locDtCompetencia = glbDtRef
            mskDtCompetenciaDe.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)
            mskDtCompetenciaAte.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)

            locTxtNomeArq = ""

            ' Defaults the employee selection to show and include dismissed employees, hide
            ' cedência, show the function filter and other screens, with no function chosen (-1).
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inFuncao = -1

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' locGeraAgrupado ends as 0 when there is no grouping, 1 when this company's own table
            ' lists grouped companies, and 2 when another company lists this one as grouped.
            Dim snpTemp As DAORecordset

            locGeraAgrupado = 0
            ' No recordset is passed in this call, so the result is read from glbSnapShot.
            If Not supCreateRecordset("SELECT * FROM EmpresaAgrupadaSIAPC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                locGeraAgrupado = 1
            Else
                If Not supCreateRecordset("Select * from RolEmpresas ", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma, snpTemp) Then Exit Sub
                Do While Not snpTemp.EOF
                    ' Each company's database is opened in turn so its EmpresaAgrupadaSIAPC table
                    ' can be searched for a row naming the current company.
                    AbreDatabaseEmpresa(snpTemp("cdEmpresa").Value)
                    If Not supCreateRecordset("SELECT * FROM EmpresaAgrupadaSIAPC WHERE cdEmpresaAgrupada = " & glbCdEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma, snpWork) Then Exit Sub
                    If Not snpWork.EOF Then
                        locGeraAgrupado = 2
                        Exit Do
                    End If
                    snpTemp.MoveNext()
                Loop

                ' This is reached after a normal loop end and also after Exit Do. It reopens the
                ' current company's database and rereads its SIAPC registration, which the loop
                ' had replaced.
                Call AbreDatabaseEmpresa(glbCdEmpresa)
                Call LeCadastroSIAPC()

                snpTemp.Close()
            End If

            If locGeraAgrupado = 2 Then
                supSMsgBox("A empresa atual já está agrupada.", vbExclamation)
                ' Sends Ctrl+F4, the Windows shortcut that closes the active child window, so a
                ' grouped company cannot generate its own file.
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        If locProcessando Then
            ' A nonzero Cancel keeps the form open while a generation is running.
            Cancel = -1
        Else
            ' Ignores the error if snpCadastro is already closed or was never opened.
            On Error Resume Next
            snpCadastro.Close()
        End If
    End Sub

    ''' <summary>
    ''' Processes the text one character at a time, so the output is always as long as the input. An
    ''' empty string returns an empty string.
    ''' </summary>
    Private Function funTiraAcentuacao(pLinha As String)
        Dim locLetras As String
        Dim locRetornoLinha As String
        Dim locContadorCaracteres As Short

        locLetras = ""
        locRetornoLinha = ""
        For locContadorCaracteres = 1 To Len(pLinha)
            On Error GoTo L_funTiraAcentuacao_Erro
            On Error Resume Next
            locLetras = Mid(pLinha, locContadorCaracteres, 1)
            Select Case locLetras
                Case "á" : locLetras = "A"
                Case "à" : locLetras = "A"
                Case "â" : locLetras = "A"
                Case "ä" : locLetras = "A"
                Case "ã" : locLetras = "A"

                Case "Á" : locLetras = "A"
                Case "À" : locLetras = "A"
                Case "Â" : locLetras = "A"
                Case "Ä" : locLetras = "A"
                Case "Ã" : locLetras = "A"

                Case "é" : locLetras = "E"
                Case "è" : locLetras = "E"
                Case "ê" : locLetras = "E"
                Case "ë" : locLetras = "E"

                Case "É" : locLetras = "E"
                Case "È" : locLetras = "E"
                Case "Ê" : locLetras = "E"
                Case "Ë" : locLetras = "E"

                Case "í" : locLetras = "I"
                Case "ì" : locLetras = "I"
                Case "î" : locLetras = "I"
                Case "ï" : locLetras = "I"

                Case "Í" : locLetras = "I"
                Case "Ì" : locLetras = "I"
                Case "Î" : locLetras = "I"
                Case "Ï" : locLetras = "I"

                Case "ó" : locLetras = "O"
                Case "ò" : locLetras = "O"
                Case "ô" : locLetras = "O"
                Case "ö" : locLetras = "O"
                Case "õ" : locLetras = "O"

                Case "Ó" : locLetras = "O"
                Case "Ò" : locLetras = "O"
                Case "Ô" : locLetras = "O"
                Case "Ö" : locLetras = "O"
                Case "Õ" : locLetras = "O"

                Case "ú" : locLetras = "U"
                Case "ù" : locLetras = "U"
                Case "û" : locLetras = "U"
                Case "ü" : locLetras = "U"

                Case "Ú" : locLetras = "U"
                Case "Ù" : locLetras = "U"
                Case "Û" : locLetras = "U"
                Case "Ü" : locLetras = "U"

                Case "ý" : locLetras = "Y"
                Case "ÿ" : locLetras = "Y"

                Case "Ý" : locLetras = "Y"

                Case "ç" : locLetras = "C"
                Case "Ç" : locLetras = "C"

                Case "ñ" : locLetras = "N"
                Case "Ñ" : locLetras = "N"

                ' The ordinal indicators become letters, so "nº 5" becomes "NO 5".
                Case "º" : locLetras = "O"
                Case "ª" : locLetras = "A"

                Case Else
                    ' Any other character outside printable ASCII (32 to 126) becomes a space.
                    ' Tabs and line breaks are replaced the same way.
                    If Asc(locLetras) > 31 And Asc(locLetras) < 127 Then
                    Else
                        locLetras = " "
                    End If

            End Select
            locRetornoLinha = locRetornoLinha & locLetras
        Next

        ' The mapped accented letters are already uppercase, and UCase raises the rest. For
        ' example, "São Paulo" becomes "SAO PAULO".
        funTiraAcentuacao = UCase(locRetornoLinha)
        Exit Function

L_funTiraAcentuacao_Erro:
        supSMsgBox("Ocorreu um erro na conversão da acentuação!", vbCritical)
    End Function

End Class
