' Provides general helpers: splitting a backslash path into folder or file name, recreating a SQL
' Server scalar function that formats a budget work-program code, mapping a module enum to its
' system enum, resending a fixed series of remote log records, and filling a caller-supplied
' container with creditors whose document data is missing or invalid. Both creditor queries share
' one filter: suppliers joined to QueryUnidadeGestora and restricted to the unit list returned by
' fugRetornaUGCentralizada(True). The database function is rebuilt by a DROP followed by a CREATE,
' since CREATE FUNCTION fails when the function already exists. Option Strict Off lets the
' recordset field values be compared late-bound.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Torravo.SULib
Imports Torravo.CP.Constantes
Imports GARMETIX.Financeira.CP.Aplicacao
Imports System.Linq
Imports Torravo.Fin
Imports Torravo.RF
Imports System.Xml.Serialization
Imports Torravo.CP.Fin
Imports Microsoft.VisualBasic.CallType
Imports Torravo.PL.Constantes
Imports Torravo.CP.CriptoTorravo
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports Microsoft.Office.Interop
Imports System.Reflection
Imports GARMETIX.Financeira.Utils

Partial Public Module modFuncoesGerais

#Region "Amarração módulo de Folha de pagamento"

    ''' <summary>
    ''' Splits on backslash; when parRetornarPastaOuArquivo is 1 it returns the last segment,
    ''' otherwise every segment but the last, each followed by a backslash. Example:
    ''' "C:\dados\folha.txt" gives "folha.txt" for 1 and "C:\dados\" for any other value. A path
    ''' with no backslash gives an empty folder, because the loop runs from 0 to -1, and a path
    ''' ending in a backslash gives an empty file name.
    ''' </summary>
    Private Function funPegaPastaArquivo(ByVal parNomePastaArquivo As String, ByVal parRetornarPastaOuArquivo As Short) As String
        Dim aux As String = ""
        Dim vetPastaArquivo() As String
        Dim cont As Short

        vetPastaArquivo = VB6Methods.Split6(parNomePastaArquivo, "\", -1, CompareMethod.Binary)
        If parRetornarPastaOuArquivo = 1 Then
            aux = vetPastaArquivo(VB6ArrayMethods.UBound6(vetPastaArquivo, 1))
        Else
            For cont = 0 To VB6ArrayMethods.UBound6(vetPastaArquivo, 1) - 1
                aux = aux & vetPastaArquivo(cont) & "\"
            Next
        End If

        funPegaPastaArquivo = aux

    End Function


#Region "Cria nova Function e atualiza function existente"

    ''' <summary>
    ''' Returns True only when the CREATE runs successfully; the DROP outcome is ignored, and on any
    ''' CREATE failure the Boolean keeps its default False.
    ''' </summary>
    Public Function fun_FC_cdProgramaTrabalhoFormatado() As Boolean

        Dim eSQL As String

        '''''Exclui a Function para rodar o create novamente'''''

        eSQL = "DROP FUNCTION dbo.FC_cdProgramaTrabalhoFormatado"
        ' The empty branch discards a DROP failure, such as when the function does not exist yet,
        ' so creation still proceeds.
        If Not supCreateRecordset(eSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
        End If

        '''''Create e alter das Functions'''''

        eSQL = "CREATE FUNCTION dbo.FC_cdProgramaTrabalhoFormatado("
        eSQL = eSQL & "           @cdOrgao SMALLINT,"                    'órgão
        eSQL = eSQL & "           @cdUnidade SMALLINT,"                  'unidade orçamentária
        eSQL = eSQL & "           @cdDepartamento SMALLINT,"             'departamento
        eSQL = eSQL & "           @cdFuncao SMALLINT,"                   'função
        eSQL = eSQL & "           @cdPrograma SMALLINT,"                 'programa
        eSQL = eSQL & "           @cdSubPrograma SMALLINT,"              'subprograma
        eSQL = eSQL & "           @cdDestino SMALLINT,"                  'compoe o cod do projeto/atividade
        eSQL = eSQL & "           @cdProjetoAtividade SMALLINT,"         'Projeto/atividade
        eSQL = eSQL & "           @cdSubprojetoSubatividade SMALLINT,"   'SubprojetoSubatividade
        eSQL = eSQL & "           @cdNaturezaDespesa VARCHAR(250)"
        eSQL = eSQL & "           ) RETURNS VARCHAR(250) AS"
        eSQL = eSQL & " BEGIN"
        eSQL = eSQL & " DECLARE @MascaraUnidade SMALLINT"
        eSQL = eSQL & " DECLARE @MascaraDepartamento SMALLINT"
        eSQL = eSQL & " DECLARE @UsaSubAcao SMALLINT"
        ' @UsaSubAcao becomes 1 when any ProjetoAtividade row has a subproject/subactivity above
        ' zero, else 0; it decides whether a third group is appended to the action code.
        eSQL = eSQL & " SELECT @UsaSubAcao = COALESCE((SELECT TOP 1 1 from ProjetoAtividade WHERE cdSubprojetoSubatividade > 0),0)"
        ' The department mask is forced to 0 when idUsaDepartamento is not 'S', and a zero mask
        ' drops the department segment from the returned code.
        eSQL = eSQL & " SELECT @MascaraUnidade = nrMascaraUnidade, @MascaraDepartamento = CASE WHEN idUsaDepartamento = 'S' THEN nrMascaraDepartamento ELSE 0 END FROM ParametrosOrcamento"

        'PROJETO DE LEI
        eSQL = eSQL & "  RETURN RIGHT('00' + CONVERT(VARCHAR, @cdOrgao), 2) + '.' + REPLICATE('0', @MascaraUnidade - LEN(@cdUnidade)) + RTrim(@cdUnidade) + CASE WHEN @MascaraDepartamento=0 THEN '' ELSE '.' + REPLICATE('0', @MascaraDepartamento - LEN(@cdDepartamento)) + RTrim(@cdDepartamento) END"
        ' With the RETURN fragment above, the code is built as space-separated groups. Example:
        ' órgão 2, unit 5 with unit mask 3 and departments off gives "02.005", then function 4
        ' gives "04." plus the text from dbo.FC_cdProgramaFormatado. That function and
        ' dbo.FC_cdSubprogramaFormatado must exist in the database when this function is called.
        eSQL = eSQL & " + ' ' + RIGHT('00' + CONVERT(VARCHAR, @cdFuncao), 2) + '.' + dbo.FC_cdProgramaFormatado(@cdPrograma)"
        eSQL = eSQL & " + ' ' + dbo.FC_cdSubprogramaFormatado(@cdSubPrograma)"
        ' Example: destino 1 and project/activity 7 give "1.007"; with @UsaSubAcao = 1 and
        ' subaction 2 the group becomes "1.007.002".
        eSQL = eSQL & " + ' ' + CONVERT(VARCHAR, @cdDestino) + '.' + RIGHT('000' + CONVERT(VARCHAR, @cdProjetoAtividade), 3) + CASE WHEN @UsaSubAcao=1 THEN '.' + RIGHT('000' + CONVERT(VARCHAR, @cdSubprojetoSubatividade), 3) ELSE '' END"
        eSQL = eSQL & " END "

        If supExecutaSQL(eSQL, 0, glbDatabaseMvtoODBC) = True Then
            fun_FC_cdProgramaTrabalhoFormatado = True
        End If

    End Function

#End Region

    ''' <summary>
    ''' Modules with no case here go to sugRepassaMensagemExcecao; the function has no Return on
    ''' that path, so if that call returns without throwing, the result is the enum's zero value.
    ''' </summary>
    Function fugObterSistemaModulo(parModulo As enumModulo) As enumSistema

        Select Case parModulo
            Case enumModulo.MODULO_CPWIN, enumModulo.MODULO_CPWIN7, enumModulo.MODULO_CPWINADM
                Return enumSistema.TORRAVO_CP
            Case enumModulo.MODULO_ORCETIL, enumModulo.MODULO_PLLDO, enumModulo.MODULO_PLLOA, enumModulo.MODULO_PLPPA
                Return enumSistema.TORRAVO_PL
            Case enumModulo.MODULO_IAWIN
                Return enumSistema.TORRAVO_IA
            Case enumModulo.MODULO_STWIN
                Return enumSistema.TORRAVO_ST
            Case enumModulo.MODULO_RFFIW
                Return enumSistema.TORRAVO_RF
            Case enumModulo.MODULO_ADM_DESPESA
                Return enumSistema.TORRAVO_AD
            Case Else
                TratamentoExcecoes.sugRepassaMensagemExcecao("Sistema não identificado.")
        End Select

    End Function

    ''' <summary>
    ''' Sends the three fixed information codes for glbCdUgCriacao and then the six grouped logs in
    ''' this order; no result from any call is checked.
    ''' </summary>
    Sub subReenviaLogRemoto()
        Dim geraLogApp As clsGeraLogRemoto
        geraLogApp = New clsGeraLogRemoto()

        geraLogApp.GeraLogRemoto(glbCdUgCriacao, "CP_INF_0002", Nothing)
        geraLogApp.GeraLogRemoto(glbCdUgCriacao, "CP_INF_0001", Nothing)
        geraLogApp.GeraLogRemoto(glbCdUgCriacao, "CP_INF_0010", Nothing)
        geraLogApp.GeraLogRemotoUnidadesGestoras()
        geraLogApp.GeraLogRemotoMovimentoBloqueado()
        geraLogApp.GeraLogRemotoUnidadesGestorasTodasVigencias()
        geraLogApp.GeraLogRemotoClassificacaoInstitucionalTodasVigencias()
        geraLogApp.GeraLogRemotoReinf()
        geraLogApp.GerarLogRemotoEventosReinf()
    End Sub

    ''' <summary>
    ''' Adds one container row per problem found, so a supplier can appear more than once. Type 1 is
    ''' checked as CPF and type 2 as CNPJ. Returns True whenever the query succeeds, even with no
    ''' rows added; when it fails the result is False and no fields are added to the container.
    ''' </summary>
    Public Function fugRetornaCredorPessoaFisicaJuridicaInvalida(parCredores As clsContainer) As Boolean

        Dim eSQL As String
        Dim rsCredores As DAORecordset

        eSQL = "SELECT Fornecedor.cdFornecedor"
        eSQL = eSQL & " ,Fornecedor.nmFornecedor"
        eSQL = eSQL & " ,fornecedor.idTipoFornecedor"
        ' COALESCE turns a NULL document number into 0 so the blank check below also catches
        ' missing values.
        eSQL = eSQL & " ,COALESCE(Fornecedor.nrCgcCpf,0) AS nrCgcCpf"
        eSQL = eSQL & " FROM Fornecedor"
        eSQL = eSQL & " INNER JOIN QueryUnidadeGestora ON Fornecedor.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora"
        eSQL = eSQL & " WHERE idTipoFornecedor in (1,2)"
        eSQL = eSQL & "   AND fornecedor.cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
        eSQL = eSQL & " ORDER BY Fornecedor.cdFornecedor"
        If supConsultaSQL(eSQL, 0, glbDataBaseCPODBC, rsCredores) Then
            parCredores.AddField("cdFornecedor")
            parCredores.AddField("nmFornecedor")
            parCredores.AddField("descricao")

            ' The EOF test skips MoveFirst and the loop when the query returns no suppliers.
            If Not rsCredores.EOF Then
                rsCredores.MoveFirst()
                While Not rsCredores.EOF
                    ' Any type other than 1 falls to the CNPJ branch; the WHERE clause restricts
                    ' rows to types 1 and 2, so that branch handles type 2.
                    If rsCredores.Fields("idTipoFornecedor").Value = 1 Then
                        ' A zero number gets a "blank" row, and the validator check below is still
                        ' run on it, so a rejected zero adds a second "invalid" row for the same
                        ' supplier.
                        If rsCredores.Fields("nrCGCCPF").Value = 0 Then
                            parCredores.Insert()
                            parCredores.FieldByName("cdFornecedor").AsInteger = rsCredores.Fields("cdFornecedor").Value
                            parCredores.FieldByName("nmFornecedor").AsString = rsCredores.Fields("nmFornecedor").Value
                            parCredores.FieldByName("descricao").AsString = "Campo 'CPF' em branco"
                        End If
                        If supValidaCPFString(rsCredores.Fields("nrCGCCPF").Value) = False Then
                            parCredores.Insert()
                            parCredores.FieldByName("cdFornecedor").AsInteger = rsCredores.Fields("cdFornecedor").Value
                            parCredores.FieldByName("nmFornecedor").AsString = rsCredores.Fields("nmFornecedor").Value
                            parCredores.FieldByName("descricao").AsString = "CPF inválido"
                        End If
                    Else
                        If rsCredores.Fields("nrCGCCPF").Value = 0 Then
                            parCredores.Insert()
                            parCredores.FieldByName("cdFornecedor").AsInteger = rsCredores.Fields("cdFornecedor").Value
                            parCredores.FieldByName("nmFornecedor").AsString = rsCredores.Fields("nmFornecedor").Value
                            parCredores.FieldByName("descricao").AsString = "Campo 'CNPJ' em branco"
                        End If
                        If supValidaCGCString(rsCredores.Fields("nrCGCCPF").Value) = False Then
                            parCredores.Insert()
                            parCredores.FieldByName("cdFornecedor").AsInteger = rsCredores.Fields("cdFornecedor").Value
                            parCredores.FieldByName("nmFornecedor").AsString = rsCredores.Fields("nmFornecedor").Value
                            parCredores.FieldByName("descricao").AsString = "CNPJ inválido"
                        End If

                    End If

                    rsCredores.MoveNext()
                End While
            End If

            rsCredores.Close()

            fugRetornaCredorPessoaFisicaJuridicaInvalida = True
        End If

    End Function
    ''' <summary>
    ''' Lists suppliers of every type except 1 and 2 whose state registration is empty, labelling
    ''' each by type; a type outside 3 to 7 gets a NULL label from the CASE. Returns True when the
    ''' query succeeds, otherwise False with the container untouched.
    ''' </summary>
    Public Function fugRetornaOutrosCredoresInvalidos(parCredor As clsContainer) As Boolean

        Dim eSQL As String
        Dim rsCredor As DAORecordset

        eSQL = "SELECT Fornecedor.cdFornecedor"
        eSQL = eSQL & " ,Fornecedor.nmFornecedor"
        eSQL = eSQL & " ,CASE"
        eSQL = eSQL & "    WHEN idTipoFornecedor = 3 then 'CTPS'"
        eSQL = eSQL & "    WHEN idTipoFornecedor = 4 then 'Identidade'"
        eSQL = eSQL & "    WHEN idTipoFornecedor = 6 then 'Identificação Internacional - Empresas'"
        eSQL = eSQL & "    WHEN idTipoFornecedor = 7 then 'Pessoa Física - Estrangeiro'"
        eSQL = eSQL & "    WHEN idTipoFornecedor = 5 then 'Outros'"
        eSQL = eSQL & " END As descricao"
        eSQL = eSQL & " From Fornecedor"
        eSQL = eSQL & " INNER JOIN QueryUnidadeGestora ON Fornecedor.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora"
        eSQL = eSQL & " WHERE idTipoFornecedor NOT IN (1, 2)"
        eSQL = eSQL & "   AND fornecedor.cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
        ' Only an empty string matches this equality; a NULL state registration does not satisfy
        ' it in SQL.
        eSQL = eSQL & "   AND Fornecedor.nrInscricaoEstadual = ''"
        eSQL = eSQL & " ORDER BY Fornecedor.cdFornecedor"
        If supConsultaSQL(eSQL, 0, glbDataBaseCPODBC, rsCredor) Then

            ' The container's fields are defined from the recordset columns before its rows are
            ' loaded from the same recordset.
            parCredor.LoadFieldsFromRecordset(rsCredor)
            parCredor.LoadFromRecordset(rsCredor, False)

            fugRetornaOutrosCredoresInvalidos = True
        End If

    End Function

#End Region

End Module
