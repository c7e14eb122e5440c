' Prints a fixed-width report of the problems found in each layout record held in a clsCriticasSP
' container. Imprime drives the whole run. It opens the report through ImprimeCabecalhoGeral, then
' walks the container from its first record. For each record it either prints a per-field table
' or, when the record has no Criticas set, hands off to ImprimeCriticasImpeditivas or
' ImprimeCriticasImpeditivasCPF. All three routines move cursors on nested record sets owned by
' the same container, and the report is closed with supFinalizaRelatorio after the last record.
#Region " Imports "
Imports VB = VBLibrary.VB6Methods
Imports VBA = Microsoft.VisualBasic.Strings
Imports GP.Dominio
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUFORMS
Imports Torravo.GP.modComum

#End Region

''' <summary>
''' Keeps no state of its own: every routine reads the clsCriticasSP passed in and writes through
''' the shared supMontaLinha/supImprimeLinha report helpers.
''' </summary>
Class clsRelatorioCriticaSP
    '=============================================>> ImprimeCabecalhoGeral <<=====
    Private Function ImprimeCabecalhoGeral() As Boolean
        supParametrosConfiguracaoRelatorio("C", 0, "TempA@@@.rel", -1, -1, 1)
        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
        Return supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relatório de Ocorrências Ato Pessoal@><@" & VB.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@@>", Nothing)
    End Function
    '============================================>> ImprimeCriticasImpeditivas <<=====
    Private Sub ImprimeCriticasImpeditivas(ByVal parCriticas As clsCriticasSP)

        ' Line buffer of 132 characters, the same width as the dashed separator Imprime prints
        ' between records.
        Dim sLinha As String = Space(132)

        supImprimeLinha(sLinha, "")
        supMontaLinha(sLinha, parCriticas.Container.Fields("nmLayout").AsString & " - Ocorrência(s):", 100, "E", 1)
        supImprimeLinha(sLinha, "")

        ' Rewinds the nested set before reading, so every message is printed wherever the cursor
        ' was left. Each message goes on its own line, prefixed with an arrow and indented to
        ' column 5.
        parCriticas.Container.Fields("CriticasImpeditivas").AsObject.MoveFirst()
        While Not (parCriticas.Container.Fields("CriticasImpeditivas").AsObject.EOF)
            supMontaLinha(sLinha, "-> " & parCriticas.Container.Fields("CriticasImpeditivas").AsObject("mensagem").AsString, 120, "E", 5)
            supImprimeLinha(sLinha, "")
            parCriticas.Container.Fields("CriticasImpeditivas").AsObject.MoveNext()
        End While

    End Sub
    '============================================>> ImprimeCriticasImpeditivasCPF <<=====
    Private Sub ImprimeCriticasImpeditivasCPF(ByVal parCriticas As clsCriticasSP)

        ' Eleven-zero mask that left-pads CPF and PIS values to 11 digits before they are split or
        ' masked.
        Const cZERO As String = "00000000000"

        Dim sLinha As String = Space(132)

        Dim sCPF As String = ""
        Dim sEmpresa As String = ""
        Dim sNome As String = ""
        Dim sMatCont As String = ""
        Dim sNomeMae As String = ""
        Dim sPIS As String = ""
        Dim sNascimento As String = ""

        supImprimeLinha(sLinha, "")
        supMontaLinha(sLinha, parCriticas.Container.Fields("nmLayout").AsString & " - Seguintes CPF's estão duplicados:", 100, "E", 1)
        supImprimeLinha(sLinha, "")
        parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject.MoveFirst()
        ' The CPF heading is taken only from the first record. For example, "1234567890" pads to
        ' "01234567890", then splits into "012345678", formatted with the 000,000,000 mask, and
        ' "90", printed after a dash.
        sCPF = VB.Format6(parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject("CPF").AsString, cZERO, 0, 0)
        sCPF = VB.Format6(VBA.Mid(sCPF, 1, 9), "000,000,000", 0, 0) & "-" & VB.Format6(VBA.Mid(sCPF, 10, 2), "00", 0, 0)
        supMontaLinha(sLinha, "CPF : " & sCPF, 100, "E", 5)
        supImprimeLinha(sLinha, "")
        ' Rewinds again after reading the heading CPF, so the loop below still visits that first
        ' record.
        parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject.MoveFirst()
        While Not parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject.EOF
            ' The column caption is printed again for every outer record, above that record's
            ' nested Criticas rows.
            supMontaLinha(sLinha, "Empresa    Nascimento     Matr./Contr.     PIS/PASEP         Mãe                                     ", 100, "E", 10)
            supImprimeLinha(sLinha, "")
            supImprimeLinha(sLinha, "")

            parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject.MoveFirst()
            While Not parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject.EOF
                sEmpresa = parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("Empresa").AsString
                sNome = parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("Nome").AsString
                sMatCont = parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("Mat/Cont").AsString
                sNomeMae = parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("NomeMae").AsString
                sPIS = parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("PIS").AsString
                ' Pads PIS to 11 digits, then passes it through an 11-character @ mask. A value
                ' longer than 11 characters is not cut down by the padding step.
                sPIS = VB.Format6(VB.Format6(sPIS, cZERO, 0, 0), "@@@@@@@@@@@", 0, 0)

                sNascimento = parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject("Nascimento").AsString
                ' Nascimento is reformatted as dd/mm/yyyy. The value read by AsString must be one
                ' Format6 can treat as a date.
                sNascimento = VB.Format6(sNascimento, "dd/mm/yyyy", 0, 0)

                ' Start columns 10, 21, 36, 53 and 71 line up with the caption text above. The
                ' width arguments limit each value, for example 3 for Empresa and 60 for the
                ' mother's name.
                supMontaLinha(sLinha, "" & sEmpresa, 3, "E", 10)
                supMontaLinha(sLinha, "" & sNascimento, 12, "E", 21)
                supMontaLinha(sLinha, "" & sMatCont, 15, "E", 36)
                supMontaLinha(sLinha, "" & sPIS, 15, "E", 53)
                supMontaLinha(sLinha, "" & sNomeMae, 60, "E", 71)
                supImprimeLinha(sLinha, "")

                ' The employee name goes on a second line under the data row, followed by two
                ' blank lines that separate entries.
                supMontaLinha(sLinha, "Nome do Funcionário : " & sNome, 100, "E", 10)
                supImprimeLinha(sLinha, "")
                supImprimeLinha(sLinha, "")

                parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject("Criticas").AsObject.MoveNext()

            End While
            ' Advances the outer set only after its nested Criticas set reaches EOF. Without this
            ' the loop would never end.
            parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Entry point that prints the complete report for parCriticas. It changes the mouse pointer
    ''' while printing and finalizes the report at the end.
    ''' </summary>
    Public Sub Imprime(ByVal parCriticas As clsCriticasSP)

        Dim sLinha As String = ""

        ' Nothing is printed and the pointer is left unchanged when report start-up fails.
        If (ImprimeCabecalhoGeral() = False) Then Exit Sub
        sLinha = Space(132)
        supImprimeLinha(sLinha, "")
        ' The pointer is set back to default only after the loop finishes, just before
        ' supFinalizaRelatorio.
        VB.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Main loop over the container's records. Each record is framed by a dashed separator
        ' line.
        parCriticas.Container.movefirst()
        While Not (parCriticas.Container.eof())

            Dim sLinha2 As String = VB.String6(132, "-")
            supImprimeLinha(sLinha2, "")
            ' A record without Criticas prints blocking messages when CriticasImpeditivas is set.
            ' Only when that is Nothing does it print duplicated CPFs. If both sets are present,
            ' only the messages are printed. If neither is present, the record prints just its
            ' separator.
            If (parCriticas.Container.Fields("Criticas").AsObject Is Nothing) Then
                If Not (parCriticas.Container.Fields("CriticasImpeditivas").AsObject Is Nothing) Then
                    ImprimeCriticasImpeditivas(parCriticas)
                ElseIf Not (parCriticas.Container.Fields("CriticasImpeditivasCPF").AsObject Is Nothing) Then

                    ImprimeCriticasImpeditivasCPF(parCriticas)
                End If

            Else
                supMontaLinha(sLinha, "Arquivo: " & parCriticas.Container.Fields("nmLayout").AsString, 50, "E", 1)
                supImprimeLinha(sLinha, "")
                supImprimeLinha(sLinha, "")

                ' Chooses the column caption from CodigoLayout. These tests must stay in step with
                ' the row tests further down, or captions and data columns will not line up.
                If ((parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.AGENTE_PUBLICO) Or (parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.LOTACAO_AGENTES_PUBLICOS) Or (parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.APOSENTADO_PENSIONISTA)) Then
                    supMontaLinha(sLinha, "Empresa   Funcionário        Campo                      Crítica", 120, "E", 6)
                ElseIf (parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.ATOS_NORMATIVOS) Then
                    supMontaLinha(sLinha, "Empresa   Número Documento        Campo                 Crítica", 120, "E", 6)
                ElseIf ((parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.FUNCAO) Or (parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.QUADRO_PESSOAL)) Then
                    ' FUNCAO, QUADRO_PESSOAL and CARGO share the same caption, and their row
                    ' branches below also print identical columns.
                    supMontaLinha(sLinha, "Empresa   Código Cargo        Campo                     Crítica", 120, "E", 6)
                ElseIf (parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.CARGO) Then
                    supMontaLinha(sLinha, "Empresa   Código Cargo        Campo                     Crítica", 120, "E", 6)
                ElseIf ((parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.FOLHA_ORDINARIA_AGENTE_PUBLICO) Or (parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO)) Then
                    ' Payroll layouts get only a company column and a wide message column,
                    ' starting at column 1 instead of 6.
                    supMontaLinha(sLinha, "Emp. Crítica ", 120, "E", 1)
                Else
                    ' Any other layout code falls back to a two-column field/message table with no
                    ' company column.
                    supMontaLinha(sLinha, "Campo                         Crítica", 40, "E", 6)
                End If

                supImprimeLinha(sLinha, "")

                supImprimeLinha(sLinha, "")
                ' Rewinds this record's Criticas set before printing one row per entry.
                parCriticas.Container.Fields("Criticas").AsObject.MoveFirst()
                While (Not (parCriticas.Container.Fields("Criticas").AsObject.EOF))
                    ' The row branches follow the same order as the caption branches. All of them
                    ' put the message at column 62, except the payroll and fallback layouts.
                    If ((parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.AGENTE_PUBLICO) Or (parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.LOTACAO_AGENTES_PUBLICOS) Or (parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.APOSENTADO_PENSIONISTA)) Then
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("CdEmpresa").AsString, 12, "E", 6)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("identificador").AsString, 12, "E", 16)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("nmCampo").AsString, 30, "E", 35)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("mensagem").AsString, 70, "E", 62)
                        supImprimeLinha(sLinha, "")
                    ElseIf (parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.ATOS_NORMATIVOS) Then
                        ' For ATOS_NORMATIVOS the field name starts at column 40, not 35 or 36,
                        ' matching where its caption places "Campo".
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("CdEmpresa").AsString, 12, "E", 6)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("identificador").AsString, 12, "E", 16)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("nmCampo").AsString, 30, "E", 40)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("mensagem").AsString, 70, "E", 62)
                        supImprimeLinha(sLinha, "")
                    ElseIf ((parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.FUNCAO) Or (parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.QUADRO_PESSOAL)) Then
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("CdEmpresa").AsString, 12, "E", 6)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("identificador").AsString, 12, "E", 16)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("nmCampo").AsString, 30, "E", 36)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("mensagem").AsString, 70, "E", 62)
                        supImprimeLinha(sLinha, "")
                    ElseIf (parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.CARGO) Then
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("CdEmpresa").AsString, 12, "E", 6)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("identificador").AsString, 12, "E", 16)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("nmCampo").AsString, 30, "E", 36)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("mensagem").AsString, 70, "E", 62)
                        supImprimeLinha(sLinha, "")
                    ElseIf ((parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.FOLHA_ORDINARIA_AGENTE_PUBLICO) Or (parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.FOLHA_SUPLEMENTAR_AGENTE_PUBLICO)) Then
                        ' Company code is limited to width 4 at column 1, so the message can start
                        ' at column 6 and run 120 characters.
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("CdEmpresa").AsString, 4, "E", 1)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("mensagem").AsString, 120, "E", 6)
                        supImprimeLinha(sLinha, "")
                    Else
                        ' Fallback rows hold only the field name at column 6 and the message at
                        ' column 36.
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("nmCampo").AsString, 30, "E", 6)
                        supMontaLinha(sLinha, parCriticas.Container.Fields("Criticas").AsObject("mensagem").AsString, 70, "E", 36)
                        supImprimeLinha(sLinha, "")
                    End If

                    parCriticas.Container.Fields("Criticas").AsObject.MoveNext()
                End While

            End If
            ' Moves the container to its next record only after the nested set for the current
            ' record is exhausted.
            parCriticas.Container.MoveNext()
        End While
        ' Restores the pointer and closes the report once every record has been printed.
        VB.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        supFinalizaRelatorio(Nothing)
    End Sub
End Class
