' Fills the first element of the record arrays regConcurso, regCargo and regClassificacao from
' TabTabelaDBArquivo, which holds one entry per column with a column name and two candidate texts.
' For each entry, the typed text in dsConteudoInformado takes priority and the file text in
' dsConteudoCampo is the fallback. The key columns shared by the tables are copied into every
' record that carries them. The other columns are applied only to the record selected by
' cboTabela.ListIndex (0 for regConcurso, 1 for regCargo, 2 for regClassificacao). Two foreign-key
' columns are looked up with BuscaInformacaoTabela and their table entry is rewritten, so code
' reading TabTabelaDBArquivo afterwards sees the rewritten text.
Imports System.Windows.Forms
Imports GP
Imports VBLibrary

Partial Public Class clrConcursoImportacao
    Inherits SULibrary.SUControlador
#Region " Metodos para carga de registros "

    ''' <summary>
    ''' Returns "OK", or the failing column name followed by the error text. The records are updated
    ''' in place and never cleared here. A column missing from the table keeps whatever value an
    ''' earlier call or the default left. The same holds for a key column that is empty in both
    ''' sources.
    ''' </summary>
    Private Function CarregaRegistro() As String
        ' Declared outside the Try so the Catch block can still use it to name the entry that
        ' failed. Being Short, it limits the loop to 32767 entries.
        Dim i As Short
        ' Holds the filter text for the CARGOFUNCAO lookup, built only when a positive cdFuncao is
        ' read.
        Dim StaAuxiliar As String = ""

        Try
            ' Set before the loop so that any exception replaces it. Fields assigned before the
            ' failing entry stay assigned, so a failure can leave a partly loaded record.
            CarregaRegistro = "OK"
            ' Starts at index 1, so element 0 of TabTabelaDBArquivo is never read.
            For i = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                ' Column names are lowercased so that matching ignores case. Names not listed here
                ' fall through to the table-specific Select below.
                Select Case LCase(TabTabelaDBArquivo(i).nmCampo)
                    Case "cdtipoconcurso"
                        ' Key columns go through Val, which yields 0 instead of throwing for
                        ' non-numeric text, and stops at the first invalid character. For example,
                        ' "12abc" gives 12. If both texts are empty, nothing is assigned.
                        If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                            regConcurso(1).cdTipoConcurso = Val(TabTabelaDBArquivo(i).dsConteudoInformado)
                            regCargo(1).cdTipoConcurso = Val(TabTabelaDBArquivo(i).dsConteudoInformado)
                            regClassificacao(1).cdTipoConcurso = Val(TabTabelaDBArquivo(i).dsConteudoInformado)
                        Else
                            If TabTabelaDBArquivo(i).dsConteudoCampo <> "" Then
                                regConcurso(1).cdTipoConcurso = Val(TabTabelaDBArquivo(i).dsConteudoCampo)
                                regCargo(1).cdTipoConcurso = Val(TabTabelaDBArquivo(i).dsConteudoCampo)
                                regClassificacao(1).cdTipoConcurso = Val(TabTabelaDBArquivo(i).dsConteudoCampo)
                            End If
                        End If
                    ' Same rule as the contest type: the year goes into all three records so their
                    ' keys match.
                    Case "cdnroano"
                        If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                            regConcurso(1).cdNroAno = Val(TabTabelaDBArquivo(i).dsConteudoInformado)
                            regCargo(1).cdNroAno = Val(TabTabelaDBArquivo(i).dsConteudoInformado)
                            regClassificacao(1).cdNroAno = Val(TabTabelaDBArquivo(i).dsConteudoInformado)
                        Else
                            If TabTabelaDBArquivo(i).dsConteudoCampo <> "" Then
                                regConcurso(1).cdNroAno = Val(TabTabelaDBArquivo(i).dsConteudoCampo)
                                regCargo(1).cdNroAno = Val(TabTabelaDBArquivo(i).dsConteudoCampo)
                                regClassificacao(1).cdNroAno = Val(TabTabelaDBArquivo(i).dsConteudoCampo)
                            End If
                        End If
                    ' Carried only by regCargo and regClassificacao. The id_cargofuncao lookup
                    ' later reads the value stored here.
                    Case "cdcargo"
                        If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                            regCargo(1).cdCargo = Val(TabTabelaDBArquivo(i).dsConteudoInformado)
                            regClassificacao(1).cdCargo = Val(TabTabelaDBArquivo(i).dsConteudoInformado)
                        Else
                            If TabTabelaDBArquivo(i).dsConteudoCampo <> "" Then
                                regCargo(1).cdCargo = Val(TabTabelaDBArquivo(i).dsConteudoCampo)
                                regClassificacao(1).cdCargo = Val(TabTabelaDBArquivo(i).dsConteudoCampo)
                            End If
                        End If
                    ' Only regClassificacao has this key, and it follows the same Val rule as the
                    ' other key columns.
                    Case "cdinscricao"
                        If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                            regClassificacao(1).cdInscricao = Val(TabTabelaDBArquivo(i).dsConteudoInformado)
                        Else
                            If TabTabelaDBArquivo(i).dsConteudoCampo <> "" Then
                                regClassificacao(1).cdInscricao = Val(TabTabelaDBArquivo(i).dsConteudoCampo)
                            End If
                        End If
                End Select

                ' Runs for every entry, including one already matched above. A ListIndex other
                ' than 0, 1 or 2, such as -1 with nothing selected, applies none of these columns.
                Select Case cboTabela.ListIndex
                    Case 0
                        Select Case LCase(TabTabelaDBArquivo(i).nmCampo)
                            ' From here on, the fallback text is converted with no emptiness
                            ' check. If both texts are empty, CDbl("") throws, and the function
                            ' returns "cdleidecreto" followed by the error.
                            Case "cdleidecreto"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regConcurso(1).cdLeiDecreto = CDbl(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regConcurso(1).cdLeiDecreto = CDbl(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "dtpublicacao"
                                ' Date columns accept the typed text only when IsDate6 recognises
                                ' it as a date. Otherwise the file text is taken as it is, without
                                ' checking it.
                                If VB6Methods.IsDate6(TabTabelaDBArquivo(i).dsConteudoInformado) Then
                                    regConcurso(1).dtPublicacao = TabTabelaDBArquivo(i).dsConteudoInformado
                                Else
                                    regConcurso(1).dtPublicacao = TabTabelaDBArquivo(i).dsConteudoCampo
                                End If
                            Case "cdlocalpublicacao"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regConcurso(1).cdLocalPublicacao = CShort(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regConcurso(1).cdLocalPublicacao = CShort(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "dthomologacao"
                                If VB6Methods.IsDate6(TabTabelaDBArquivo(i).dsConteudoInformado) Then
                                    regConcurso(1).dtHomologacao = TabTabelaDBArquivo(i).dsConteudoInformado
                                Else
                                    regConcurso(1).dtHomologacao = TabTabelaDBArquivo(i).dsConteudoCampo
                                End If
                            Case "dtvalidade"
                                If VB6Methods.IsDate6(TabTabelaDBArquivo(i).dsConteudoInformado) Then
                                    regConcurso(1).dtValidade = TabTabelaDBArquivo(i).dsConteudoInformado
                                Else
                                    regConcurso(1).dtValidade = TabTabelaDBArquivo(i).dsConteudoCampo
                                End If
                            Case "dtprorrogacao"
                                If VB6Methods.IsDate6(TabTabelaDBArquivo(i).dsConteudoInformado) Then
                                    regConcurso(1).dtProrrogacao = TabTabelaDBArquivo(i).dsConteudoInformado
                                Else
                                    regConcurso(1).dtProrrogacao = TabTabelaDBArquivo(i).dsConteudoCampo
                                End If
                            ' The text is assigned with no explicit conversion. How it converts
                            ' depends on the type of qtDiasVigencia.
                            Case "qtdiasvigencia"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regConcurso(1).qtDiasVigencia = TabTabelaDBArquivo(i).dsConteudoInformado
                                Else
                                    regConcurso(1).qtDiasVigencia = TabTabelaDBArquivo(i).dsConteudoCampo
                                End If
                            ' The typed or file text is read as a code. The matching id is then
                            ' fetched from EntidadeExterna with the filter " cdentidade = <code>".
                            ' For example, code 7 gives " cdentidade = 7".
                            Case "id_entidadeexterna"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regConcurso(1).cdEntidadeExterna = CShort(TabTabelaDBArquivo(i).dsConteudoInformado)
                                    regConcurso(1).idEntidadeExterna = CShort(BuscaInformacaoTabela("GP", "EntidadeExterna", " cdentidade = " & CStr(regConcurso(1).cdEntidadeExterna), "id"))
                                    ' The typed branch writes back the code as normalised by
                                    ' CShort, so " 07" becomes "7".
                                    TabTabelaDBArquivo(i).dsConteudoInformado = CStr(regConcurso(1).cdEntidadeExterna)
                                Else
                                    ' CShort throws OverflowException outside -32768 to 32767, and
                                    ' the Catch reports this column.
                                    regConcurso(1).cdEntidadeExterna = CShort(TabTabelaDBArquivo(i).dsConteudoCampo)
                                    regConcurso(1).idEntidadeExterna = CShort(BuscaInformacaoTabela("GP", "EntidadeExterna", " cdentidade = " & CStr(regConcurso(1).cdEntidadeExterna), "id"))
                                    ' In the file branch, the entry text is replaced by the
                                    ' looked-up id rather than by the code.
                                    TabTabelaDBArquivo(i).dsConteudoCampo = CStr(regConcurso(1).idEntidadeExterna)
                                End If
                        End Select
                    ' Columns of regCargo. Codes use CShort and counts and decree numbers use
                    ' CDbl, so non-numeric or empty text throws instead of becoming 0.
                    Case 1
                        Select Case LCase(TabTabelaDBArquivo(i).nmCampo)
                            Case "cdvinculoempregaticio"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regCargo(1).cdVinculoEmpregaticio = CShort(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regCargo(1).cdVinculoEmpregaticio = CShort(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "cdestruturasalarial"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regCargo(1).cdEstruturaSalarial = CShort(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regCargo(1).cdEstruturaSalarial = CShort(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "cdgrupofaixasalarial"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regCargo(1).cdGrupoFaixaSalarial = CShort(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regCargo(1).cdGrupoFaixaSalarial = CShort(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "nrsequenciafaixa"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regCargo(1).nrSequenciaFaixa = CShort(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regCargo(1).nrSequenciaFaixa = CShort(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "cdtipoprova"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regCargo(1).cdTipoProva = CShort(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regCargo(1).cdTipoProva = CShort(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            ' CDbl accepts fractional text, for example "2.5". Whether it is read
                            ' as 2.5 or 25 depends on the current culture's decimal separator.
                            Case "nrvagas"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regCargo(1).nrVagas = CDbl(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regCargo(1).nrVagas = CDbl(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            ' The same column name as in case 0, applied here to regCargo with the
                            ' same IsDate6 rule.
                            Case "dthomologacao"
                                If VB6Methods.IsDate6(TabTabelaDBArquivo(i).dsConteudoInformado) Then
                                    regCargo(1).dtHomologacao = TabTabelaDBArquivo(i).dsConteudoInformado
                                Else
                                    regCargo(1).dtHomologacao = TabTabelaDBArquivo(i).dsConteudoCampo
                                End If
                            Case "cdleidecreto"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regCargo(1).cdLeiDecreto = CDbl(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regCargo(1).cdLeiDecreto = CDbl(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "dtresultado"
                                If VB6Methods.IsDate6(TabTabelaDBArquivo(i).dsConteudoInformado) Then
                                    regCargo(1).dtResultado = TabTabelaDBArquivo(i).dsConteudoInformado
                                Else
                                    regCargo(1).dtResultado = TabTabelaDBArquivo(i).dsConteudoCampo
                                End If
                            ' Free text with no conversion, so an empty file value is stored as an
                            ' empty string.
                            Case "dsobs"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regCargo(1).dsObs = TabTabelaDBArquivo(i).dsConteudoInformado
                                Else
                                    regCargo(1).dsObs = TabTabelaDBArquivo(i).dsConteudoCampo
                                End If
                            Case "nrvagascotaracial"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regCargo(1).nrVagasCotaRacial = CDbl(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regCargo(1).nrVagasCotaRacial = CDbl(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "pcvagascotaracial"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regCargo(1).pcVagasCotaRacial = CDbl(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regCargo(1).pcVagasCotaRacial = CDbl(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "nrvagasdeficientes"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regCargo(1).nrVagasCotaRacial = CDbl(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regCargo(1).nrVagasCotaRacial = CDbl(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "pcvagasdeficientes"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regCargo(1).pcVagasCotaRacial = CDbl(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regCargo(1).pcVagasCotaRacial = CDbl(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                        End Select
                    ' Columns of regClassificacao. Only entries whose lowercased name matches a
                    ' case are applied.
                    Case 2
                        Select Case LCase(TabTabelaDBArquivo(i).nmCampo)
                            Case "nrclassificacao"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regClassificacao(1).nrClassificacao = CDbl(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regClassificacao(1).nrClassificacao = CDbl(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "nrnota"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regClassificacao(1).nrNota = CDbl(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regClassificacao(1).nrNota = CDbl(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "dsnome"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regClassificacao(1).dsNome = TabTabelaDBArquivo(i).dsConteudoInformado
                                Else
                                    regClassificacao(1).dsNome = TabTabelaDBArquivo(i).dsConteudoCampo
                                End If
                            Case "cdtipodeficiencia"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regClassificacao(1).cdTipoDeficiencia = CShort(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regClassificacao(1).cdTipoDeficiencia = CShort(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            ' Converted to Double, so leading zeros in the text are not kept. For
                            ' example, "01234567890" is stored as 1234567890.
                            Case "nrcpf"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regClassificacao(1).nrCPF = CDbl(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regClassificacao(1).nrCPF = CDbl(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            ' Kept as text, unlike nrCPF, so its characters are stored exactly as
                            ' given.
                            Case "nr_rg"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regClassificacao(1).NR_RG = TabTabelaDBArquivo(i).dsConteudoInformado
                                Else
                                    regClassificacao(1).NR_RG = TabTabelaDBArquivo(i).dsConteudoCampo
                                End If
                            Case "dsobs"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regClassificacao(1).dsObs = TabTabelaDBArquivo(i).dsConteudoInformado
                                Else
                                    regClassificacao(1).dsObs = TabTabelaDBArquivo(i).dsConteudoCampo
                                End If
                            ' These flags go through CShort, so text such as "S" throws rather
                            ' than becoming 0.
                            Case "inindio"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regClassificacao(1).inIndio = CShort(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regClassificacao(1).inIndio = CShort(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "inafrodescendente"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regClassificacao(1).inAfrodescendente = CShort(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regClassificacao(1).inAfrodescendente = CShort(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            Case "incotaracial"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regClassificacao(1).inCotaRacial = CShort(TabTabelaDBArquivo(i).dsConteudoInformado)
                                Else
                                    regClassificacao(1).inCotaRacial = CShort(TabTabelaDBArquivo(i).dsConteudoCampo)
                                End If
                            ' The column arrives as a function code, and the table entry is
                            ' rewritten with the CARGOFUNCAO id for that code and the current
                            ' cdCargo.
                            Case "id_cargofuncao"
                                If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
                                    regClassificacao(1).cdFuncao = CShort(TabTabelaDBArquivo(i).dsConteudoInformado)
                                    ' The literal text "Null" is set first. It stays in place when
                                    ' cdFuncao is 0 or negative, and when the lookup finds no
                                    ' positive id.
                                    TabTabelaDBArquivo(i).dsConteudoInformado = "Null"
                                    If Val(regClassificacao(1).cdFuncao) > 0 Then
                                        ' Uses the cdCargo already in regClassificacao(1). The
                                        ' cdcargo entry must come earlier in the table, or the
                                        ' value from a previous call is used. Example: cdCargo 12
                                        ' and cdFuncao 3 give "cdCargo = 12 AND cdFuncao = 3".
                                        StaAuxiliar = "cdCargo = " & regClassificacao(1).cdCargo & " AND cdFuncao = " & regClassificacao(1).cdFuncao
                                        ' Val turns an empty or non-numeric lookup result into 0.
                                        ' In that case the entry keeps "Null".
                                        regClassificacao(1).ID_CargoFuncao = CShort(Val(BuscaInformacaoTabela("GP", "CARGOFUNCAO", StaAuxiliar, "ID")))
                                        If regClassificacao(1).ID_CargoFuncao > 0 Then
                                            ' With the example above, an id of 45 makes this
                                            ' entry's text "45".
                                            TabTabelaDBArquivo(i).dsConteudoInformado = CStr(regClassificacao(1).ID_CargoFuncao)
                                        End If
                                    End If
                                Else
                                    ' Same steps for the file text: the code is read, the entry is
                                    ' set to "Null", and the entry is overwritten only with a
                                    ' positive id.
                                    regClassificacao(1).cdFuncao = CShort(TabTabelaDBArquivo(i).dsConteudoCampo)
                                    TabTabelaDBArquivo(i).dsConteudoCampo = "Null"
                                    If Val(regClassificacao(1).cdFuncao) > 0 Then
                                        StaAuxiliar = "cdCargo = " & regClassificacao(1).cdCargo & " AND cdFuncao = " & regClassificacao(1).cdFuncao
                                        regClassificacao(1).ID_CargoFuncao = CShort(Val(BuscaInformacaoTabela("GP", "CARGOFUNCAO", StaAuxiliar, "ID")))
                                        If regClassificacao(1).ID_CargoFuncao > 0 Then
                                            TabTabelaDBArquivo(i).dsConteudoCampo = CStr(regClassificacao(1).ID_CargoFuncao)
                                        End If
                                    End If
                                End If
                        End Select
                End Select
            Next
        Catch ex As Exception
            ' i still holds the failing entry, so the result names that column, for example
            ' "nrnota " followed by the error message. The caller can treat anything other than
            ' "OK" as a failure.
            CarregaRegistro = TabTabelaDBArquivo(i).nmCampo & " " & ErrorToString()
        End Try
    End Function

#End Region

End Class
