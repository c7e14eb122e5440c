' Checks one employee's employment-link (vínculo) data for a single validation item. It reports
' the first problem it finds to the report service and adds one to the item's error count. A
' shared content check in clsRegrasUtils runs first. Then one query joins the employee row to its
' vínculo by registration number, and each returned row is tested on one aspect chosen by the
' item's field code or description. Instances come only from getInstance, which builds one object
' on first use and reuses it.
Imports SULibrary
Imports VBLibrary

Public Class clsRegraValidarVinculo
    Implements clsRegra

    ''' <summary>
    ''' Private, so callers must go through getInstance.
    ''' </summary>
    Private Sub New()

    End Sub

    Private Shared objSingleton As clsRegraValidarVinculo

    ''' <summary>
    ''' Creates the shared instance on the first call and returns that same object on every later
    ''' call.
    ''' </summary>
    Public Shared Function getInstance() As clsRegraValidarVinculo

        If (objSingleton Is Nothing) Then
            objSingleton = New clsRegraValidarVinculo
        End If

        Return objSingleton

    End Function


    ''' <summary>
    ''' Dados must expose cdMatricula, which keys the lookup. Each reported problem is tagged with
    ''' the item's toaster text, adds one error to itemValidacao and ends the method with False.
    ''' </summary>
    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef Dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim regras As New clsRegraValidaCampo
        Dim regrasUtils As New clsRegrasUtils

        'Começa validação ”VÍNCULOS EMPREGATÍCIOS”
        If Not regrasUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then Return True

        'Verifica se o tipo de FGTS foi informado no Vínculo da Empresa
        Dim rs As DAORecordset
        ' COALESCE turns a missing tpINSS or tpRegimeContrato into an empty string and a missing
        ' category into 0, so the checks below compare against those values instead of null.
        ' tpFGTS and both dates stay nullable and are tested with IsNull. If the query itself
        ' fails, the rule ends with False and writes no message.
        If Not supCreateRecordset("SELECT F.CdVinculoEmpregaticio, V.tpFGTS, F.DtOpcaoFgts, F.dtAdmissao, COALESCE(V.tpINSS, '') tpINSS, COALESCE(V.tpRegimeContrato, '') tpRegimeContrato, COALESCE(V.cdCategoriaTrabalhador_eSocial, 0) cdCategoriaTrabalhador_eSocial " &
                                  "  FROM FUNCIONARIO F, VINCULOEMPREGATICIO V" &
                                  " WHERE F.CdVinculoEmpregaticio = V.CdVinculoEmpregaticio" &
                                  "   AND cdMatricula = " & Dados("cdMatricula").Value, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then Return False

        ' No row means the employee has no matching vínculo, which is reported as one error.
        If rs.EOF Then
            Relatorio.AdicionarMensagemRelatorio("Vínculo empregatício não informado.", itemValidacao.GetToaster)
            itemValidacao.AumentaQuantidadeErros(1)
            Return False
        End If

        While Not rs.EOF

            ' Only one branch runs per row. Field code 59 selects the FGTS checks; otherwise the
            ' item's description picks the category or previdência check, and any other item falls
            ' through to the regime check.
            If itemValidacao.CdCampo = 59 Then
                If Not IsNull(rs("tpFGTS").Value) Then
                    ' A type of "N" skips all date checks. Any other non-null type needs both the
                    ' option date and the admission date.
                    If rs("tpFGTS").Value <> "N" Then
                        If IsNull(rs("dtOpcaoFgts").Value) Then
                            Relatorio.AdicionarMensagemRelatorio("Data de Opção do FGTS não informada.", itemValidacao.GetToaster)
                            itemValidacao.AumentaQuantidadeErros(1)
                            Return False
                        Else
                            If IsNull(rs("dtAdmissao").Value) Then
                                Relatorio.AdicionarMensagemRelatorio("Data de Admissão não informada.", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            Else
                                ' Dates are formatted as zero-padded, year-first, fixed-width
                                ' text, so plain string comparison orders them chronologically: a
                                ' later year always compares greater, and within a year the month
                                ' and then the day decide. An admission after the cutoff requires
                                ' an identical option date.
                                If VB6Methods.Format6(rs("dtAdmissao").Value, "YYYY/MM/DD", 0, 0) > "1988/10/04" Then
                                    If VB6Methods.Format6(rs("dtAdmissao").Value, "YYYY/MM/DD", 0, 0) = VB6Methods.Format6(rs("dtOpcaoFgts").Value, "YYYY/MM/DD", 0, 0) Then
                                        'ok
                                    Else
                                        Relatorio.AdicionarMensagemRelatorio("Para Data de Admissão posterior a 04/10/1988, a Data de Opção do FGTS deverá ser igual à data de admissão.", itemValidacao.GetToaster)
                                        itemValidacao.AumentaQuantidadeErros(1)
                                        Return False
                                    End If
                                Else
                                    ' For an admission on or before the first cutoff, the option
                                    ' date may be any day up to the second cutoff string, which is
                                    ' one day later, compared the same way.
                                    If VB6Methods.Format6(rs("dtOpcaoFgts").Value, "YYYY/MM/DD", 0, 0) <= "1988/10/05" Then
                                        'ok
                                    Else
                                        Relatorio.AdicionarMensagemRelatorio("Para Data de Admissão anterior a 05/10/1988, a Data de Opção do FGTS deverá ser até esta data.", itemValidacao.GetToaster)
                                        itemValidacao.AumentaQuantidadeErros(1)
                                        Return False
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    Relatorio.AdicionarMensagemRelatorio("Tipo de FGTS no Vínculo da Empresa não informado.", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                    Return False
                End If
            ElseIf itemValidacao.CampoDescricao = "Categoria do Trabalhador" Then
                ' Because of the COALESCE, a null category arrives as 0 and is rejected here along
                ' with an explicit 0. The message names the vínculo code.
                If rs("cdCategoriaTrabalhador_eSocial").Value = 0 Then
                    Relatorio.AdicionarMensagemRelatorio("Categoria do Trabalhador para o eSocial inválida ou não informada no Vínculo da Empresa (" & rs("cdVinculoEmpregaticio").Value & ").", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                    Return False
                End If
            ElseIf itemValidacao.CampoDescricao = "Tipo de Previdência" Then
                ' The length test is needed because InStr with an empty search string returns the
                ' start position, so an empty tpINSS would otherwise pass. A non-empty value
                ' passes when it occurs anywhere in the allowed string: "E" gives 3 and is
                ' accepted, while "X" gives 0 and is rejected.
                If Len(CStr(rs("tpInss").Value)) = 0 OrElse InStr(1, "C1ET2N", CStr(rs("tpInss").Value)) = 0 Then
                    Relatorio.AdicionarMensagemRelatorio("Tipo de Previdência inválida ou não informada.", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                    Return False
                End If
            Else
                If rs("tpRegimeContrato").Value = "Tipo de Regime de Contrato" Then
                    Relatorio.AdicionarMensagemRelatorio("Tipo de Regime de Contrato inválido ou não informado.", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                    Return False
                End If
            End If

            ' Every row must pass the selected check, because the first failing row ends the
            ' method.
            rs.MoveNext()
        End While

        Return False

    End Function


End Class
