' Gathers payroll values for the pay-slip printing controller. It checks a comma-separated list of
' pay-item codes, then queries the FichaFinanceira rows of the current enrollment, contract,
' competence start date and calculation type for those codes. It keeps the monthly values of codes
' 1155 and 1157, and their sum, in shared fields. It also decides, from the current snpSelecao row
' and the field-position record, whether an item is printed. ListaCodigosVerba runs first, so only
' its rebuilt numeric list reaches the query text.
Imports Torravo.GP.clrImprimeContracheque
Imports VBLibrary
Imports Torravo.GP.modComum
Imports SULibrary
Imports System.Windows.Forms
Imports SUControls

Partial Public Class clrImprimeContracheque
    Inherits SUControlador

    ' Variável que recebe a resposta da Params e inicializa o registro para atribuição de coordenada do campo

    ' Recordset com resultado da seleção para Impressão
    ' Recordset que deverá retornar Verbas Especificas definidas pelo usuário

    ' Variáveis tipo GLOBAL para totalizar Valores das COLUNAS

    ' Guarda a data de inicio da competencia

    Public WithEvents cboSqCalculo As ISUComboBox

    ''' <summary>
    ''' Returns Nothing when the input is Nothing or when any trimmed part fails to parse as a Long.
    ''' Otherwise it rebuilds the list from the parsed numbers, so " 12, -3" gives "12,-3". An empty
    ''' string splits into one empty part and so also returns Nothing.
    ''' </summary>
    Private Function ListaCodigosVerba(pVerbas As String) As String
        If pVerbas Is Nothing Then Return Nothing
        Dim codigos As New List(Of String)
        For Each parte As String In pVerbas.Split(","c)
            Dim codigo As Long
            If Not Long.TryParse(parte.Trim(), System.Globalization.NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.InvariantCulture, codigo) Then
                Return Nothing
            End If
            codigos.Add(codigo.ToString(System.Globalization.CultureInfo.InvariantCulture))
        Next
        Return String.Join(",", codigos)
    End Function

    Private Sub SelecionaVerbasEspecificas(pVerbas As String)
        Dim listaVerbas As String = ListaCodigosVerba(pVerbas)
        ' An invalid or missing list leaves the totals untouched and runs no query.
        If listaVerbas Is Nothing Then Exit Sub

        'Guardarei em glbSQL o comando

        glbSQL = "SELECT * FROM FichaFinanceira WHERE"
        glbSQL = glbSQL & " cdMatricula = " & locMatricula
        glbSQL = glbSQL & " AND sqContrato =  " & locSqcontrato
        ' The date is written as mm/dd/yyyy after an opening # delimiter. The closing # is
        ' prepended by the next append, so these two appends must stay together.
        glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0)

        'BUSCA PELO CÓDIGO DA SEQUENCIA
        glbSQL = glbSQL & "# AND tpCalculo = " & locTpCalculo

        ' Não é necessário buscar da última competência, pois caso seja Salário fica pendente seleção pela ENTER
        If locTpCalculo <> 3 Then
            ' Val turns non-numeric combo text into 0.
            glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        glbSQL = glbSQL & " AND cdVerba in(" & listaVerbas & ")"
        ' Chr(34) wraps B in double quotes so it reads as a string literal.
        glbSQL = glbSQL & " AND inRetificacao = " & Chr(34) & "B" & Chr(34)


        ' The totals are reset only when the recordset opens (result -1). Otherwise the previous
        ' values stay.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma, snpVerbasEspec) = -1 Then
            LocProventos = 0
            LocVantagens = 0

            Do While Not snpVerbasEspec.EOF
                ' If several rows carry the same code, the last row read wins. Codes other than
                ' 1155 and 1157 are ignored.
                If snpVerbasEspec("cdVerba").Value = 1155 Then
                    LocProventos = snpVerbasEspec("vlMensal").Value
                ElseIf snpVerbasEspec("cdVerba").Value = 1157 Then
                    LocVantagens = snpVerbasEspec("vlMensal").Value
                End If
                snpVerbasEspec.MoveNext()
            Loop
            LocProvVant = LocProventos + LocVantagens
        End If

    End Sub

    ''' <summary>
    ''' Decides from cdTipoVerba together with TpCategoria and inRetificacao of the current
    ''' snpSelecao row. Type 7 always prints.
    ''' </summary>
    Private Function FrenteVersoImprimeTipoVerba()
        If locTipoContraCheque <> "P" Then
            Select Case regPosicaoCampo.cdTipoVerba
                Case 7
                    Return True
                ' Category D prints only with retification C. Categories P, V and F print unless
                ' the retification is D.
                Case 5
                    If snpSelecao("TpCategoria").Value = "D" And snpSelecao("inRetificacao").Value = "C" Then
                        Return True
                    ElseIf snpSelecao("TpCategoria").Value = "P" Or snpSelecao("TpCategoria").Value = "V" Or snpSelecao("TpCategoria").Value = "F" Then
                        If snpSelecao("inRetificacao").Value = "D" Then
                            Return False
                        End If
                        Return True
                    End If
                    Return False
                Case 4
                    If snpSelecao("TpCategoria").Value = "P" Or snpSelecao("TpCategoria").Value = "D" Or snpSelecao("TpCategoria").Value = "F" Then
                        Return True
                    End If

                    Return False
                Case 6
                    If snpSelecao("TpCategoria").Value = "D" Or snpSelecao("TpCategoria").Value = "V" Or snpSelecao("TpCategoria").Value = "F" Then
                        Return True
                    End If
                    Return False
                Case 1
                    If snpSelecao("TpCategoria").Value = "P" Then
                        Return True
                    End If
                    Return False
                ' Category P prints only with retification D. Category D prints unless the
                ' retification is C. Any other category does not print.
                Case 2
                    If snpSelecao("TpCategoria").Value = "P" Then
                        If snpSelecao("inRetificacao").Value = "D" Then
                            Return True
                        Else
                            Return False
                        End If
                    ElseIf snpSelecao("TpCategoria").Value = "D" Then
                        If snpSelecao("inRetificacao").Value = "C" Then
                            Return False
                        End If
                        Return True
                    Else
                        Return False
                    End If

                Case 3
                    If snpSelecao("TpCategoria").Value = "V" Then
                        Return True
                    End If
                    Return False
            End Select
        End If
    End Function
End Class
