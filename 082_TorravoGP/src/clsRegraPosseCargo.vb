' Validates the nomeação and posse dates of one employee contract. When ValidaConteudoInvalido
' returns False the rule passes at once; otherwise the generic field check runs first. After that
' the contract identified by cdPessoa, cdMatricula and Sqcontrato in dados is loaded with its
' cargo, vínculo, person and the function movement in force at glbDtRef. Only rows whose
' tpRegimeContrato is "E" are examined, and itemValidacao.CampoDescricao selects which date rules
' apply. Each failure writes a message to Relatorio and adds one to the item's error count, and
' the rule object is shared through a lazily created single instance.
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio

Public Class clsRegraPosseCargo
    Implements clsRegra

    ''' <summary>
    ''' Single shared instance handed out by getInstance; it stays Nothing until the first call.
    ''' </summary>
    Private Shared objSingleton As clsRegraPosseCargo

    ''' <summary>
    ''' Private, so instances can only be obtained through getInstance.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Creates the instance on the first call and returns that same object on every later call.
    ''' </summary>
    Public Shared Function getInstance() As clsRegraPosseCargo

        If (objSingleton Is Nothing) Then
            objSingleton = New clsRegraPosseCargo()
        End If

        getInstance = objSingleton

    End Function


    ''' <summary>
    ''' Returns True when the item is skipped or all rows get through the posse checks, and returns
    ''' False at the first posse problem. If the field check or the query does not succeed, no value
    ''' is assigned and the Boolean default False comes back.
    ''' </summary>
    Public Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim objregras = New clsRegrasUtils
        Dim objsuper = New clsRegraValidaCampo
        Dim objeSocial = New clseSocialValida
        Dim rst As DAORecordset

        ' A False result means there is no invalid content to check for this item, so the rule
        ' passes without querying.
        If objregras.ValidaConteudoInvalido(invalidContent, itemValidacao) = False Then
            Validar = True
            Exit Function
        End If

        If objregras.ExecutaValidaCampo(objsuper, invalidContent, itemValidacao, dados, Relatorio, "Nacionalidade Inválida: ", Nothing) Then
            ' The OUTER APPLY keeps the most recently started function movement whose period
            ' covers glbDtRef, and a missing dtFim counts as open-ended. With no such movement,
            ' tpProv falls back to the cargo's own provision type. glbDtRef is written as
            ' mm/dd/yyyy between # delimiters.
            If supCreateRecordset("SELECT F.cdMatricula, F.sqContrato, COALESCE(VE.tpRegimeContrato,'') tpRegimeContrato, F.dtPosseCargo, F.dtNomeacao, COALESCE(F.indProvimento,0) indProvimento, COALESCE(MF.tpProvMF, C.cdTpProvimento) tpProv, P.dtNascimento" _
                                   & " FROM CARGO C," _
                                   & "      VINCULOEMPREGATICIO VE," _
                                   & "      PESSOA P," _
                                   & "      FUNCIONARIO F" _
                                   & " OUTER APPLY (SELECT TOP 1 MF.cdFuncao cdCargoMF, C.cdTpProvimento tpProvMF" _
                                   & "                FROM MovimentoFuncao MF" _
                                   & "               INNER JOIN Cargo C ON C.cdCargo = MF.cdFuncao" _
                                   & "               WHERE MF.cdMatricula = F.cdMatricula" _
                                   & "                 AND MF.SqContrato = F.sqContrato" _
                                   & "                 AND MF.dtInicio <= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" _
                                   & "                 AND COALESCE(MF.dtFim, '12/31/2999') >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" _
                                   & "               ORDER BY MF.dtInicio DESC) MF" _
                                   & " WHERE F.cdCargo = C.cdCargo" _
                                   & "   AND F.cdVinculoEmpregaticio = VE.CdVinculoEmpregaticio" _
                                   & "   AND F.cdPessoa = P.cdPessoa" _
                                   & "   AND F.cdPessoa = " & dados("cdPessoa").Value _
                                   & "   AND F.cdMatricula = " & dados("cdMatricula").Value _
                                   & "   AND F.SqContrato = " & dados("Sqcontrato").Value,
                       0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then
                Dim dtNomeacao As Date

                ' Rows with any other regime are skipped without error; with no rows at all the
                ' loop ends at once and True is returned.
                While Not rst.EOF
                    If rst("tpRegimeContrato").Value = "E" Then

                        'Checa Data de Posse Cargo
                        If itemValidacao.CampoDescricao = "Data de Posse do Cargo" Then
                            ' Both dates must be present before they can be compared; each missing
                            ' one is reported and ends validation with False.
                            If IsNull(rst("dtPosseCargo").Value) Then
                                Call Relatorio.AdicionarMensagemRelatorio("Data de Posse do Cargo não informada.", itemValidacao.GetToaster)
                                Call itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            End If
                            If IsNull(rst("dtNomeacao").Value) Then
                                Call Relatorio.AdicionarMensagemRelatorio("Data de Nomeação do Cargo não informada.", itemValidacao.GetToaster)
                                Call itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            End If
                            ' Year-first, fixed-width digit strings compare in date order. A posse
                            ' one day before the nomeação formats to a smaller string and is
                            ' rejected, while equal dates pass.
                            If VB6Methods.Format6(rst("dtPosseCargo").Value, "YYYYMMDD", 0, 0) < VB6Methods.Format6(rst("dtNomeacao").Value, "YYYYMMDD", 0, 0) Then
                                Call Relatorio.AdicionarMensagemRelatorio("Data de Posse do Cargo não pode ser anterior à data de Nomeação.", itemValidacao.GetToaster)
                                Call itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            End If

                        End If

                        'Checa Data de Nomeação
                        If itemValidacao.CampoDescricao = "Data de Nomeação" Then

                            ' For the nomeação item, a missing birth or nomeação date ends
                            ' validation with False. The two range checks below only record errors
                            ' and let the loop go on, so the method can still return True.
                            If IsNull(rst("DtNascimento").Value) Then
                                Call Relatorio.AdicionarMensagemRelatorio("Data de Nascimento inválida.", itemValidacao.GetToaster)
                                Call itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            End If
                            If IsNull(rst("dtNomeacao").Value) Then
                                Call Relatorio.AdicionarMensagemRelatorio("Data de Nomeação inválida.", itemValidacao.GetToaster)
                                Call itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            End If
                            If VB6Methods.Format6(rst("dtNomeacao").Value, "YYYYMMDD", 0, 0) < VB6Methods.Format6(rst("DtNascimento").Value, "YYYYMMDD", 0, 0) Then
                                Call Relatorio.AdicionarMensagemRelatorio("Data de Nomeação do Cargo inválida (anterior ao nascimento).", itemValidacao.GetToaster)
                                Call itemValidacao.AumentaQuantidadeErros(1)
                            End If
                            ' The comparison is by month only: a nomeação later in the same month
                            ' as glbDtRef passes, because both format to the same YYYYMM text, and
                            ' only a later month fails.
                            If VB6Methods.Format6(rst("dtNomeacao").Value, "YYYYMM", 0, 0) > VB6Methods.Format6(glbDtRef, "YYYYMM", 0, 0) Then
                                Call Relatorio.AdicionarMensagemRelatorio("Data de Nomeação do Cargo inválida (Maior que a data de competência atual).", itemValidacao.GetToaster)
                                Call itemValidacao.AumentaQuantidadeErros(1)
                            End If

                        End If

                    End If

                    rst.MoveNext()
                End While
                Return True
            End If

        End If

    End Function
End Class
