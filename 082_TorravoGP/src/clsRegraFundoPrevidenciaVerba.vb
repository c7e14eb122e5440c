' Checks the funds of plan type 1 that have a history entry for the month before glbDtRef. A first
' pass flags each fund whose tpPlanRP is 0 and notes whether any fund is marked as the main RPPS,
' reporting once if none is. A second pass from the first row runs the null and invalid-value
' checks over the columns listed in aCampos. Each problem adds one message and one error.
Imports VBLibrary
Imports SULibrary

Class clsRegraFundoPrevidenciaVerba
    Implements clsRegra

    Private Function Valida(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim rs As DAORecordset
        Dim util As New clsRegrasUtils

        ' aCampos and aDescricao are parallel arrays indexed with the same i up to
        ' UBound(aCampos), so a new column must be added to both at the same index.
        Dim aCampos(0) As String
        Dim aDescricao(0) As String

        Dim i As Int16
        Dim tpPlano As String
        Dim RPPSPrincipal As String

        ' The reference date is moved back one month and kept as text; for example, a glbDtRef in
        ' January gives a December date of the previous year. The query then reads the month and
        ' year back from it with CDate.
        tpPlano = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0)

        RPPSPrincipal = ""

        If Not supCreateRecordset("SELECT * FROM TipoFundoPrevidencia " & vbCrLf &
                                     "WHERE cdTipoPlano = 1 " & vbCrLf &
                                     "and cdFundoPrevidencia in ( " & vbCrLf &
                                     "Select distinct(cdFundoPrevidencia) FROM TIPOFUNDOPREVIDENCIA_HISTORICO WHERE " & vbCrLf &
                                     "nrMes = " & Month(CDate(tpPlano)) & " AND nrAno = " & Year(CDate(tpPlano)) & ")", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then

            ' Set to N only once the query has run, so the summary check starts from "no principal
            ' fund"; any row with inRPPSprincipal = 1 turns it to S.
            RPPSPrincipal = "N"
            If Not rs.EOF Then
                Do While Not rs.EOF

                    If rs.Fields("inRPPSprincipal").Value = 1 Then RPPSPrincipal = "S"

                    If rs.Fields("tpPlanRP").Value = 0 Then
                        Relatorio.AdicionarMensagemRelatorio("Preechimento obrigatório do Tipo de Segregação de Massa", "Cadastro")
                        itemValidacao.AumentaQuantidadeErros(1)
                    End If

                    rs.MoveNext()
                Loop

                ' This message is added once for the whole result, not once per fund, and is
                ' labelled "Cadastro" like the per-fund tpPlanRP message above.
                If rs.RecordCount > 0 And RPPSPrincipal = "N" Then
                    Relatorio.AdicionarMensagemRelatorio("Identificado Fundo de Previdência sem o indicador de RPPS Principal.", "Cadastro")
                    itemValidacao.AumentaQuantidadeErros(1)
                End If


                aCampos(0) = "tpPlanRP" : aDescricao(0) = "Tipo de Plano de Segregação da Massa"


                ' MoveFirst rewinds the snapshot after the first pass left it at EOF.
                rs.MoveFirst()
                Do While (Not rs.EOF)

                    For i = 0 To UBound(aCampos)

                        If IsNull(rs.Fields(aCampos(i)).Value) Then
                            Relatorio.AdicionarMensagemRelatorio(util.GetDescricaoCampo(aCampos(i), "TipoFundoPrevidencia", aDescricao(i)) & " está nulo.", CStr(rs.Fields("cdFundoPrevidencia").Value) & " - " & rs.Fields("dsFundoPrevidencia").Value)
                            itemValidacao.AumentaQuantidadeErros(1)

                        ElseIf util.IsInvalidValue(rs, aCampos(i)) Then
                            Relatorio.AdicionarMensagemRelatorio("Valor inválido para campo " & util.GetDescricaoCampo(aCampos(i), "TipoFundoPrevidencia", aDescricao(i)) & ": " & Trim(rs.Fields(aCampos(i)).Value), CStr(rs.Fields("cdFundoPrevidencia").Value) & " - " & rs.Fields("dsFundoPrevidencia").Value)
                            itemValidacao.AumentaQuantidadeErros(1)
                        End If

                    Next

                    rs.MoveNext()
                Loop
            End If

        End If


    End Function

End Class
