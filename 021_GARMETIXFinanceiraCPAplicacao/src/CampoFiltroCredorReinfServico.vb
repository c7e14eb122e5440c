' Provides a supplier filter field that is narrowed to one Reinf obligation kind. The constructor
' stores the obligation type and databases, creates a supplier service, builds a private settings
' object with the label, filter enum and SQL WHERE fragment for that kind, and then builds the
' field configuration from it. ObterDescricao and Consultar look suppliers up through the supplier
' service using that fragment. MontarCondicaoSQL merges each chosen code into one condition row
' per field. Most of this state is Shared, so every instance works with the obligation type,
' databases and service of the instance constructed last.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class CampoFiltroCredorReinfServico
    Implements ICampoFiltroServico

    ''' <summary>
    ''' This field and the next four are Shared, so each constructor call overwrites them for all
    ''' existing instances. Only entidade is kept per instance.
    ''' </summary>
    Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
    Private Shared tipoObrigacaoAtual As TipoObrigacaoReinf
    Private Shared servicoFornecedor As IFornecedorServico
    Private Shared databaseCPC As DAODatabase
    Private Shared databasePPA As DAODatabase
    Private entidade As TipoObrigacaoViewModel

    ''' <summary>
    ''' Disposes the Shared supplier service, which the other instances of this class also use.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        servicoFornecedor.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns the Shared configuration, so it reflects the instance constructed most recently.
    ''' </summary>
    Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
        Get
            Return configuracaoCampo
        End Get
    End Property

    ''' <summary>
    ''' The order of steps matters. tipoObrigacaoAtual must be set before
    ''' ObterTipoObrigacaoViewModel reads it, and entidade must exist before
    ''' InicializarConfiguracaoCampo uses its members. A type with no matching Case leaves entidade
    ''' as Nothing, and the configuration step then throws a NullReferenceException.
    ''' </summary>
    Public Sub New(parTipoObrigacao As TipoObrigacaoReinf, parDataBaseCPC As DAODatabase, parDataBasePPA As DAODatabase, Optional dataProviderMock As Boolean = False)
        tipoObrigacaoAtual = parTipoObrigacao
        databaseCPC = parDataBaseCPC
        databasePPA = parDataBasePPA
        servicoFornecedor = New FornecedorServico(dataProviderMock)
        entidade = ObterTipoObrigacaoViewModel()
        InicializarConfiguracaoCampo()

    End Sub

    ''' <summary>
    ''' Takes the filter enum and both caption texts from entidade, so the field's label follows the
    ''' obligation type.
    ''' </summary>
    Private Sub InicializarConfiguracaoCampo()
        configuracaoCampo = New ConfiguracaoCampoFiltro(entidade.campoFiltro, entidade.descricao,
            "cdFornecedor", "cdFornecedor", entidade.descricao, "=", "", "", "", enuTipoDadoCampo.Numerico, False, False, "", 0, True)
    End Sub

    ''' <summary>
    ''' Keeps one row per field in parSQLConsulta and grows it with each value. Example with table T
    ''' and values 5, 7 and 9. The first call stores " AND T.&lt;Nome&gt; = 5". The second call
    ''' finds "=", turns it into "IN (" and appends ", 7)", giving " AND T.&lt;Nome&gt; IN ( 5, 7)".
    ''' The third call finds no "=", strips ")" and appends ", 9)", giving "IN ( 5, 7, 9)".
    ''' </summary>
    Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String,
            parValorFormatado As String, parSQLConsulta As clsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL
        If parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) = False Then
            'Inserir o primeiro campo do filtro selecionado
            parSQLConsulta.Insert()
            parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id
            parSQLConsulta.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal &
                                    "." & configuracaoCampo.Nome & " = " & parValorFormatado

        Else

            ' An "=" means the row holds a single value so far. Otherwise the row is already an IN
            ' list, and only its closing parenthesis is removed before the next value is added.
            If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "=") > 0 Then
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "=", "IN (")
            Else
                parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
            End If
            parSQLConsulta.FieldByName("dsSQL").AsString &= ", " & parValorFormatado & ")"
        End If
    End Sub

    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao

        ' DirectCast throws InvalidCastException unless the parameters are a
        ' ParametrosCampoFiltroCredorReinf, and CInt below throws for a non-numeric Codigo.
        Dim parametro = DirectCast(parParametros, ParametrosCampoFiltroCredorReinf)
        ' The lookup applies the obligation's WHERE fragment, so a supplier that exists but fails
        ' the Reinf criterion comes back as Nothing.
        Dim fornecedorViewModel = servicoFornecedor.Obter(parametro.ListaCodigoUnidadeGestora, CInt(parParametros.Codigo), entidade.sqlWhere, databaseCPC)
        Dim descricao As String
        ' When no supplier is found, a warning box is shown and an empty description is returned
        ' instead of an exception.
        If fornecedorViewModel Is Nothing Then
            modSULIB.supSMsgBox("Fornecedor não permitido.", vbExclamation)
            descricao = ""
        Else
            descricao = fornecedorViewModel.nmFornecedor
        End If

        Return descricao

    End Function

    Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
        ' The search is restricted by ParametrosSistema.UGCriacao and by the obligation's WHERE
        ' fragment.
        Dim fornecedor = servicoFornecedor.Consultar(ParametrosSistema.UGCriacao, entidade.sqlWhere, databaseCPC)

        ' Both values are cleared first, so a search that returns nothing leaves no stale
        ' selection.
        parParametros.Codigo = ""
        parParametros.Descricao = ""
        If fornecedor IsNot Nothing Then
            parParametros.Codigo = CStr(fornecedor.cdFornecedor)
            parParametros.Descricao = fornecedor.nmFornecedor
        End If

        ' Success is judged by the description, so a supplier found with an empty nmFornecedor
        ' also yields False.
        Return (parParametros.Descricao.Length > 0)
    End Function

    ''' <summary>
    ''' Maps each of the five obligation types to its label, filter enum and WHERE builder. Each
    ''' filter enum member has the same name as its type.
    ''' </summary>
    Private Function ObterTipoObrigacaoViewModel() As TipoObrigacaoViewModel
        Select Case tipoObrigacaoAtual
            Case TipoObrigacaoReinf.CredorReinf
                Return New TipoObrigacaoViewModel With {
                    .tipoObrigacao = TipoObrigacaoReinf.CredorReinf,
                    .descricao = "Credor Reinf",
                    .campoFiltro = enuCamposDoFiltro.CredorReinf,
                    .sqlWhere = ObterSQLWhereCredorReinf()
                }
            Case TipoObrigacaoReinf.CredorReinfNFS
                Return New TipoObrigacaoViewModel With {
                    .tipoObrigacao = TipoObrigacaoReinf.CredorReinfNFS,
                    .descricao = "Credor Reinf (NFS)",
                    .campoFiltro = enuCamposDoFiltro.CredorReinfNFS,
                    .sqlWhere = ObterSQLWhereCredorReinfNFS()
        }
            Case TipoObrigacaoReinf.CredorReinfRPS
                Return New TipoObrigacaoViewModel With {
                    .tipoObrigacao = TipoObrigacaoReinf.CredorReinfRPS,
                    .descricao = "Credor Reinf (RPS)",
                    .campoFiltro = enuCamposDoFiltro.CredorReinfRPS,
                    .sqlWhere = ObterSQLWhereCredorReinfRPS()
        }
            Case TipoObrigacaoReinf.CredorReinfAssociacaoDesportiva
                Return New TipoObrigacaoViewModel With {
                    .tipoObrigacao = TipoObrigacaoReinf.CredorReinfAssociacaoDesportiva,
                    .descricao = "Credor Reinf (Assoc. Desportiva)",
                    .campoFiltro = enuCamposDoFiltro.CredorReinfAssociacaoDesportiva,
                    .sqlWhere = ObterSQLWhereCredorReinfAssociacaoDesportiva()
        }

            Case TipoObrigacaoReinf.CredorReinfProdutorRural
                Return New TipoObrigacaoViewModel With {
                    .tipoObrigacao = TipoObrigacaoReinf.CredorReinfProdutorRural,
                    .descricao = "Credor Reinf (Produtor Rural)",
                    .campoFiltro = enuCamposDoFiltro.CredorReinfProdutorRural,
                    .sqlWhere = ObterSQLWhereCredorReinfProdutorRural()
        }
            Case Else
                Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' This is the widest criterion. A supplier qualifies if it has any service invoice in the PPA
    ''' database named with ParametrosSistema.PrefixoPPA, or if its activity has either of the two
    ''' activity types used by the narrower builders below. GetHashCode puts each enum member into
    ''' the SQL as a number.
    ''' </summary>
    Public Function ObterSQLWhereCredorReinf() As String
        ' The first literal is converted to AutoStringBuilder so that the & concatenations go
        ' through that type, and CStr turns the result back into a String. Every fragment refers
        ' to the alias Fornecedor, so the outer query must give the supplier table that alias.
        Return CStr(CType($"( EXISTS (SELECT TOP 1 1 FROM {ParametrosSistema.PrefixoPPA}PPA.dbo.NOTA_FISCAL_SERVICO AS NFS", AutoStringBuilder) &
                    "            WHERE Fornecedor.cdfornecedor = NFS.CD_FORNECEDOR )" &
                    " OR " &
                    " Fornecedor.cdAtividade IN (SELECT AF.cdAtividade FROM AtividadeFornecedor AS AF" &
                    "                            WHERE AF.CD_TIPO_ATIVIDADE IN (" &
                    $"                                      {TipoAtividadeFornecedor.Assoc_Desportiva_sem_Fins_Lucrativos.GetHashCode}," &
                    $"                                      {TipoAtividadeFornecedor.Produtor_Rural.GetHashCode}) ))")
    End Function

    ''' <summary>
    ''' Requires at least one service invoice for the supplier with NR_NFSE above zero.
    ''' </summary>
    Public Function ObterSQLWhereCredorReinfNFS() As String
        Return CStr(CType($" EXISTS (SELECT TOP 1 1 FROM {ParametrosSistema.PrefixoPPA}PPA.dbo.NOTA_FISCAL_SERVICO AS NFS", AutoStringBuilder) &
                "          WHERE Fornecedor.cdfornecedor = NFS.CD_FORNECEDOR" &
                "            AND NFS.NR_NFSE > 0)")
    End Function

    ''' <summary>
    ''' Works like the NFS test, but checks NR_RPS instead of NR_NFSE.
    ''' </summary>
    Public Function ObterSQLWhereCredorReinfRPS() As String
        Return CStr(CType($" EXISTS (SELECT TOP 1 1 FROM {ParametrosSistema.PrefixoPPA}PPA.dbo.NOTA_FISCAL_SERVICO AS NFS", AutoStringBuilder) &
                "          WHERE Fornecedor.cdfornecedor = NFS.CD_FORNECEDOR" &
                "            AND NFS.NR_RPS > 0)")
    End Function

    ''' <summary>
    ''' Keeps only suppliers whose activity has the sports-association activity type.
    ''' </summary>
    Public Function ObterSQLWhereCredorReinfAssociacaoDesportiva() As String
        Return CStr(CType(" ( Fornecedor.cdAtividade IN (SELECT AF.cdAtividade FROM AtividadeFornecedor AS AF", AutoStringBuilder) &
            $"                              WHERE AF.CD_TIPO_ATIVIDADE = {TipoAtividadeFornecedor.Assoc_Desportiva_sem_Fins_Lucrativos.GetHashCode}) )")
    End Function

    ''' <summary>
    ''' Keeps only suppliers whose activity has the rural-producer activity type.
    ''' </summary>
    Public Function ObterSQLWhereCredorReinfProdutorRural() As String
        Return CStr(CType(" ( Fornecedor.cdAtividade IN (SELECT AF.cdAtividade FROM AtividadeFornecedor AS AF", AutoStringBuilder) &
            $"                              WHERE AF.CD_TIPO_ATIVIDADE = {TipoAtividadeFornecedor.Produtor_Rural.GetHashCode}) )")
    End Function

    ''' <summary>
    ''' Holds the per-obligation settings. They are built once in the constructor and read by the
    ''' field configuration and by both supplier lookups.
    ''' </summary>
    Private Class TipoObrigacaoViewModel
        Public Property tipoObrigacao As TipoObrigacaoReinf
        Public Property descricao As String
        Public Property campoFiltro As enuCamposDoFiltro
        Public Property sqlWhere As String

    End Class


End Class
