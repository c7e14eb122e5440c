' Validates branch (Filial) registration in two passes. The first pass finds inscription numbers
' shared by two or more active branches. It reports each one using the first eight characters of
' the company's inscription plus the branch number padded to six digits, followed by the code and
' name of every branch that holds that number. The second pass checks four indicator fields of
' each active branch against eSocial codes. A contApr or contPCD value of 1 leads to a required
' judicial process in ProcessoAdmJud, and a contEntEd value of "S" leads to the branch's
' education-entity link rows. PCD checks apply only to branches referenced by Empresa.cdFilial,
' and each failure adds one to the error count.
Imports VBLibrary

Class clsRegraManutencaoFilial
    Implements clsRegra

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim regrasUtils As New clsRegrasUtils()

        Dim TabFilial As DAORecordset
        Dim Tabela As DAORecordset
        Dim TabEmpresa As DAORecordset
        Dim TabProcJud As DAORecordset
        Dim i As Short
        Dim wNmCampoTMP(0 To 3) As String
        Dim wNmCampoESocialTMP(0 To 3) As String
        Dim wNmCampoDescricao(0 To 3) As String
        Dim wContApr As Integer
        Dim strFilial As String = ""

        ' The EXISTS subquery matches another active branch with the same NrInscricao but a
        ' different cdFilial. For example, active branches 1 and 2 that both have NrInscricao 2
        ' make Distinct return 2 once.
        Tabela = regrasUtils.GetTabela("Filial as Fil", "Distinct Fil.NrInscricao  ", " DT_DESATIVACAO is null and exists(SELECT 1 FROM FILIAL Where DT_DESATIVACAO Is Null AND NRINSCRICAO =  fil.NrInscricao AND CDFILIAL <> fil.cdfilial)", False)
        ' The Empresa recordset is read once and never advanced, so only its current row supplies
        ' the inscription prefix.
        TabEmpresa = regrasUtils.GetTabela("Empresa", "NrInscricao", "", False)
        Do While Not Tabela.EOF
            ' Mid keeps the first 8 characters of the company inscription and Format6 pads the
            ' branch number to 6 digits. For example, 12345678000190 and 2 give "12345678000002".
            Relatorio.AdicionarMensagemRelatorio(" Filial " & Mid(CStr(TabEmpresa("nrInscricao").Value), 1, 8) & VB6Methods.Format6(Tabela("nrInscricao").Value, "000000", 0, 0) & ", Filial com número de Inscrição Duplicada. ", "Cadastro")
            itemValidacao.AumentaQuantidadeErros(1)

            ' This listing query has no DT_DESATIVACAO filter, so inactive branches with the same
            ' number are listed too. Each listed branch adds another error, so two duplicates
            ' count 1 + 2 = 3 errors.
            TabFilial = regrasUtils.GetTabela("Filial", "cdFilial, nmFilial ", " nrInscricao = " & Tabela("nrInscricao").Value, False)
            Do While Not TabFilial.EOF
                Relatorio.AdicionarMensagemRelatorio(VB6Methods.Format6(TabFilial("cdFilial").Value, "0000", 0, 0) & "/" & TabFilial("nmFilial").Value, "   Código/Nome ")
                itemValidacao.AumentaQuantidadeErros(1)
                TabFilial.MoveNext()
            Loop
            Tabela.MoveNext()
        Loop


        ' The arrays are ordered on purpose: contApr at index 2 sets wContApr before contEntEd at
        ' index 3 depends on it.
        wNmCampoTMP(0) = "regPt"
        wNmCampoESocialTMP(0) = "regPt"
        wNmCampoDescricao(0) = "Registro Ponto"


        wNmCampoTMP(1) = "contPCD"
        wNmCampoESocialTMP(1) = "contPCD"
        wNmCampoDescricao(1) = "Contratação de Deficiente"


        wNmCampoTMP(2) = "contApr"
        wNmCampoESocialTMP(2) = "contApr"
        wNmCampoDescricao(2) = "Contratação de Aprendiz"


        wNmCampoTMP(3) = "contEntEd"
        wNmCampoESocialTMP(3) = "contEntEd"
        wNmCampoDescricao(3) = "Contratação de Aprendiz por Entidade Educativa"

        ' Only active branches are checked, and the column list is built from the same field array
        ' the loop reads.
        TabFilial = regrasUtils.GetTabela("Filial", "cdFilial, nmFilial, " & Join(wNmCampoTMP, ", "), "DT_DESATIVACAO IS NULL", False)

        Do Until TabFilial.EOF
            wContApr = 0
            ' Verificando os Campos
            i = 0
            ' The flag is computed once per branch, before the field loop. It is True when some
            ' Empresa row points at this cdFilial, and it controls both the skipping of contPCD
            ' and the PCD process check.
            Dim blnTemEmpresaFilial As Boolean = regrasUtils.SQLExists(" SELECT 1 FROM Empresa WHERE cdFilial=" & TabFilial("cdFilial").Value, False)
            For i = 0 To VB6ArrayMethods.UBound6(wNmCampoTMP, 1)

                ' Two fields are skipped without a message: contEntEd unless contApr mapped to 1
                ' or 2, and contPCD for branches not referenced by Empresa.
                If wNmCampoESocialTMP(i) = "contEntEd" And (Not wContApr = 1 And Not wContApr = 2) Then
                    ' Nada
                ElseIf Not blnTemEmpresaFilial And wNmCampoESocialTMP(i) = "contPCD" Then ' Se a filial não existe em Empresa, pode ser filial de Matriz pois tem obrigação de Entregar S-2240
                    ' Nada
                Else

                    ' The label is rebuilt for every checked field. Names under 30 characters are
                    ' padded to 30, so code 5 with name "Loja" gives "0005/Loja" followed by 26
                    ' spaces.
                    If VB6Methods.Len6(Trim(CStr(TabFilial("nmFilial").Value))) < 30 Then
                        strFilial = Mid(Trim(CStr(TabFilial("nmFilial").Value)) & Space(30 - VB6Methods.Len6(Trim(CStr(TabFilial("nmFilial").Value)))), 1, 30)
                    Else
                        strFilial = Trim(CStr(TabFilial("nmFilial").Value))
                    End If

                    strFilial = VB6Methods.Format6(TabFilial("cdFilial").Value, "0000", 0, 0) & "/" & strFilial

                    If IsNull(TabFilial(wNmCampoTMP(i)).Value) Then
                        Relatorio.AdicionarMensagemRelatorio(" Filial " & strFilial & " - " & regrasUtils.GetDescricaoCampo(wNmCampoTMP(i), "Filial", wNmCampoDescricao(i)) & " está nulo.", "Cadastro")
                        itemValidacao.AumentaQuantidadeErros(1)
                    ElseIf Not regrasUtils.ValorValidoEsocialCampoItem(TabFilial(wNmCampoTMP(i)).Value, wNmCampoESocialTMP(i), "") Then
                        Relatorio.AdicionarMensagemRelatorio(" Filial " & strFilial & " - Campo " & regrasUtils.GetDescricaoCampo(wNmCampoTMP(i), "Filial", wNmCampoDescricao(i)) & " sem informação cadastrada.", "Cadastro")
                        itemValidacao.AumentaQuantidadeErros(1)
                    End If

                    If wNmCampoESocialTMP(i) = "contApr" Then
                        ' Val of the mapped eSocial value is kept in wContApr for the contEntEd
                        ' decision in the next iteration. Non-numeric text gives 0.
                        wContApr = Val(regrasUtils.RetornaValorEsocialCampoItem(TabFilial(wNmCampoTMP(i)).Value, wNmCampoESocialTMP(i), ""))
                        If Val(regrasUtils.RetornaValorEsocialCampoItem(TabFilial(wNmCampoTMP(i)).Value, wNmCampoESocialTMP(i), "")) = 1 Then
                            TabProcJud = regrasUtils.GetTabela("Filial", "nrProcJudAprendiz", "cdFilial = " & TabFilial("cdFilial").Value, False)

                            If IsNull(TabProcJud("nrProcJudAprendiz").Value) Then
                                Relatorio.AdicionarMensagemRelatorio(" Filial " & strFilial & " - " & regrasUtils.GetDescricaoCampo("nrProcJudAprendiz", "Filial", "Processo Judicial Contratação de Aprendiz ") & " está nulo.", "Cadastro")
                                itemValidacao.AumentaQuantidadeErros(1)
                            ElseIf Not regrasUtils.SQLExists(" SELECT 1 FROM ProcessoAdmJud WHERE ID=" & TabProcJud("nrProcJudAprendiz").Value, True) Then
                                Relatorio.AdicionarMensagemRelatorio(" Filial " & strFilial & " - Campo " & regrasUtils.GetDescricaoCampo("nrProcJudAprendiz", "Filial", "Processo Judicial Contratação de Aprendiz") & " sem informação cadastrada.", "Cadastro")
                                itemValidacao.AumentaQuantidadeErros(1)
                            End If
                        End If
                    End If

                    ' AndAlso stops the evaluation for branches not in Empresa. Otherwise a mapped
                    ' contPCD value of 1 requires nrProcJudPCD to exist in ProcessoAdmJud, in the
                    ' same way as the apprentice process.
                    If blnTemEmpresaFilial AndAlso (wNmCampoESocialTMP(i) = "contPCD" And Val(regrasUtils.RetornaValorEsocialCampoItem(TabFilial(wNmCampoTMP(i)).Value, wNmCampoESocialTMP(i), "")) = 1) Then
                        TabProcJud = regrasUtils.GetTabela("Filial", "nrProcJudPCD", "cdFilial = " & TabFilial("cdFilial").Value, False)

                        If IsNull(TabProcJud("nrProcJudPCD").Value) Then
                            Relatorio.AdicionarMensagemRelatorio(" Filial " & strFilial & " - " & regrasUtils.GetDescricaoCampo("nrProcJudPCD", "Filial", "Processo Judicial Contratação de Deficiente ") & " está nulo.", "Cadastro")
                            itemValidacao.AumentaQuantidadeErros(1)
                        ElseIf Not regrasUtils.SQLExists(" SELECT 1 FROM ProcessoAdmJud WHERE ID=" & TabProcJud("nrProcJudPCD").Value, True) Then
                            Relatorio.AdicionarMensagemRelatorio(" Filial " & strFilial & " - Campo " & regrasUtils.GetDescricaoCampo("nrProcJudPCD", "Filial", "Processo Judicial Contratação de Deficiente") & " sem informação cadastrada.", "Cadastro")
                            itemValidacao.AumentaQuantidadeErros(1)
                        End If
                    End If


                    If wNmCampoESocialTMP(i) = "contEntEd" Then
                        ' A mapped value of "S" requires at least one row in
                        ' FILIAL_ENTIDADEEDUCATIVA for this branch code.
                        If regrasUtils.RetornaValorEsocialCampoItem(TabFilial(wNmCampoTMP(i)).Value, wNmCampoESocialTMP(i), "") = "S" Then
                            If Not regrasUtils.SQLExists(" Select  1 from FILIAL_ENTIDADEEDUCATIVA where CD_FILIAL =" & TabFilial("cdFilial").Value, False) Then
                                Relatorio.AdicionarMensagemRelatorio(" Filial " & strFilial & " - Entidade Educativa, sem informação cadastrada.", "Cadastro")
                                itemValidacao.AumentaQuantidadeErros(1)
                            End If
                        End If
                    End If
                End If
            Next i
            TabFilial.MoveNext()
        Loop

    End Function
End Class
