' Checks the CNH fields stored on a person's PESSOA row and reports missing or bad values through
' Relatorio, adding one to the item's error count per message. Which check runs depends on
' itemValidacao.Campo. For NrCarteiraHabilitacao there is also a role-based query: the number is
' required only when the person's cargo falls in the listed CBO groups for the reference month. A
' single instance is handed out through getInstance, and Validar is reached only through the
' clsRegra interface. Validar returns True only when the item does not apply; every other path
' returns False, whether or not an error was reported.
Imports VBLibrary
Imports SULibrary

Public Class clsRegraValidaCNH
    Implements clsRegra

    ''' <summary>
    ''' Shared by all callers; created on the first getInstance call and returned on every later
    ''' one.
    ''' </summary>
    Private Shared objSingleton As clsRegraValidaCNH

    ''' <summary>
    ''' Private so that instances can only be obtained through getInstance.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Shared Function getInstance() As clsRegraValidaCNH
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraValidaCNH()
        End If
        Return objSingleton
    End Function

    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef Dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim objValidaCampo As New clsRegraValidaCampo
        Dim objValidaUtils As New clsRegrasUtils

        ' When the helper reports that this item does not apply, every check is skipped and True
        ' is returned.
        If Not objValidaUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then
            Return True
        End If

        ' Both queries below write into this same variable, so the second call replaces the first
        ' recordset.
        Dim rs As DAORecordset
        ' Runs only for the licence-number field. The person is found only if their cargo,
        ' resolved through the OUTER APPLY on the FichaFinanceiraHeader row for glbDtRef
        ' (formatted MM/DD/YYYY) with the highest tpRegistro, belongs to a cargo in groups 7823,
        ' 7824 or 7825.
        If itemValidacao.Campo = "NrCarteiraHabilitacao" Then
            If (Not supCreateRecordset("SELECT COALESCE(P.nrCarteiraHabilitacao,'') nrCarteiraHabilitacao " &
                                  " FROM PESSOA P" &
                                  " inner join Funcionario F on (p.cdpessoa = f.CdPessoa)" &
                                  " OUTER APPLY (SELECT " &
                                  " FFH.cdCargo as cdCargo1" &
                                  " FROM FichaFinanceiraHeader FFH" &
                                  " WHERE FFH.cdMatricula = F.cdMatricula" &
                                  " AND FFH.sqContrato = F.sqContrato" &
                                  " AND FFH.dtCompetencia = '" & VB6Methods.Format6(glbDtRef, "MM/DD/YYYY") & "' " &
                                  " AND FFH.tpRegistro = (SELECT MAX(FFH1.tpRegistro)" &
                                  " FROM FichaFinanceiraHeader FFH1" &
                                  " WHERE FFH1.cdMatricula = FFH.cdMatricula" &
                                  "   AND FFH1.sqContrato = FFH.sqContrato" &
                                  "   AND FFH1.dtCompetencia = FFH.dtCompetencia)) FFH2" &
                                  " Where case FFH2.cdCargo1 when null then f.cdCargo " &
                                  " else FFH2.cdCargo1 end in (Select cdCargo from cargo where cdGrupoCboCargo in (7823, 7824, 7825) )" &
                                  " And P.cdPessoa = " & Dados("cdPessoa").Value,
                                     0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs)) = 0 Then
                ' No row means the person did not match that cargo filter for the reference month,
                ' so nothing is reported and the code moves on to the second query.
                If Not rs.EOF Then
                    ' Only a stored value that trims to "0" produces this message. An empty value
                    ' produced by the COALESCE does not match "0" and passes here.
                    If Trim(rs("nrCarteiraHabilitacao").Value) = "0" Then
                        Relatorio.AdicionarMensagemRelatorio("CNH não informada para Motorista.", itemValidacao.GetToaster)
                        itemValidacao.AumentaQuantidadeErros(1)
                        Return False
                    End If
                End If
            Else
                ' A nonzero result from supCreateRecordset ends the rule with False and writes
                ' nothing to the report.
                Return False
            End If
        End If

        ' Runs for every Campo, including NrCarteiraHabilitacao. COALESCE turns NULL columns into
        ' '' so that the Trim comparisons below never see a null.
        If (Not supCreateRecordset("SELECT COALESCE(P.nrCarteiraHabilitacao,'') nrCarteiraHabilitacao, COALESCE(P.cdUFCNH,'') cdUFCNH, COALESCE(P.dtValidadeHabilitacao,'') dtValidadeHabilitacao, COALESCE(dsCategoriaHabilitacao,'') dsCategoriaHabilitacao" &
                              " FROM PESSOA P" &
                              " WHERE P.cdPessoa = " & Dados("cdPessoa").Value,
                              0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                Do While Not rs.EOF
                    ' The UF, validity-date and category checks only apply when a number exists
                    ' (neither blank nor "0"). A person with no number therefore gets none of
                    ' these messages.
                    If Not Trim(rs("nrCarteiraHabilitacao").Value) = "" And Not Trim(rs("nrCarteiraHabilitacao").Value) = "0" Then
                        If itemValidacao.Campo = "cdUFCNH" Then
                            If Trim(rs("cdUFCNH").Value) = "" Then
                                Relatorio.AdicionarMensagemRelatorio("UF da CNH não informada.", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            End If
                        ElseIf itemValidacao.Campo = "DtValidadeHabilitacao" Then
                            ' The COALESCE maps a missing date to '', which IsDate6 rejects, so an
                            ' absent date and an unparseable one produce the same message.
                            If Not VB6Methods.IsDate6(rs("DtValidadeHabilitacao").Value) Then
                                Relatorio.AdicionarMensagemRelatorio("Data de Vencimento da CNH não informada.", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            End If
                        ElseIf itemValidacao.Campo = "dsCategoriaHabilitacao" Then
                            If Trim(rs("dsCategoriaHabilitacao").Value) = "" Then
                                Relatorio.AdicionarMensagemRelatorio("Categoria da CNH não informada.", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            ElseIf InStr(1, "A B C D E AB AC AD AE", Trim(rs("dsCategoriaHabilitacao").Value)) = 0 Then
                                Relatorio.AdicionarMensagemRelatorio("Categoria da CNH inválida (" & Trim(rs("dsCategoriaHabilitacao").Value) & ").", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            End If
                        End If
                    End If
                    rs.MoveNext()
                Loop
            End If

        End If
        ' Reached when nothing was reported or when the query failed; both cases return False.
        Return False
    End Function
End Class
