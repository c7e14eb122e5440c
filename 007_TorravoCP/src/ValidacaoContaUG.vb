' Groups rule objects that check parts of an accounting entry before it is accepted: the account's
' link to a managing unit and its validity, movement dates, reversals, standardized entries (LCP),
' funded debt, information nature and surplus attributes. Each class gets its inputs through a
' Contrutor or Construtor method or through settable properties, and these must be filled before
' Valida runs. Most Valida methods report a rejection by writing text into the ByRef parMensagem
' and still return True, so an empty message means the rule passed. ValidacaoEstorno instead
' returns False on rejection. Several checks build SQL filter text by concatenation and use the
' loaded container's EOF to decide whether a matching row exists. Many also read process-wide
' globals such as glbExercicio and glbCdUgCriacao.
Imports GARMETIX.Financeira.CP.Aplicacao
''' <summary>
''' Checks that an accounting account is available to a managing unit as of a change date. The three
''' properties must be set through Contrutor or directly before Valida is called.
''' </summary>
Public Class ValidacaoContaUG
    Implements IValidacaoContaContabil
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfcdUnidadeGestora As Short
    Private glfcdContaContabil As Integer
    Private glfdtAlteracao As Date

    Public Property CodigoUnidadeGestora() As Short
        Get
            Return glfcdUnidadeGestora
        End Get
        Set(ByVal value As Short)
            glfcdUnidadeGestora = value
        End Set
    End Property
    Public Property CodigoContaContabil() As Integer
        Get
            Return glfcdContaContabil
        End Get
        Set(ByVal value As Integer)
            glfcdContaContabil = value
        End Set
    End Property
    Public Property DataAlteracao() As Date
        Get
            Return glfdtAlteracao
        End Get
        Set(ByVal value As Date)
            glfdtAlteracao = value
        End Set
    End Property

#End Region
#Region "Construtores"
    ''' <summary>
    ''' Only copies the arguments into the properties. It is an ordinary method, not a New
    ''' constructor, so a freshly created instance holds zero values until it is called.
    ''' </summary>
    Public Sub Contrutor(ByVal parCdUnidadeGestora As Short, ByVal parcdContaContabil As Integer,
                         ByVal pardtAlteracao As Date)
        CodigoUnidadeGestora = parCdUnidadeGestora
        CodigoContaContabil = parcdContaContabil
        DataAlteracao = pardtAlteracao
    End Sub
    ''' <summary>
    ''' Builds a WHERE fragment limited to the creating unit in glbCdUgCriacao and to this account,
    ''' then loads the matching plan rows dated by DataAlteracao. If no row is found, the message is
    ''' set but the result is still True. On an exception the result keeps its default False and a
    ''' generic message replaces any text.
    ''' </summary>
    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoContaContabil.Valida
        Dim mvarMensagem As String = ""
        Try
            Dim objContaUG As New SULibrary.clsContainer
            parMensagem = ""
            ' Val turns the global creating-unit code into a number so it is concatenated without
            ' quotes; a non-numeric value yields 0.
            mvarMensagem = " PC.cdUnidadeGestora = " & Val(glbCdUgCriacao)
            ' Unit code 9999 is accepted alongside this unit's own code, so rows linked to either
            ' one satisfy the filter.
            mvarMensagem &= " AND (PCO.cdUGVinculada = 9999 OR PCO.cdUGVinculada = " & Me.CodigoUnidadeGestora & ")"
            mvarMensagem &= " AND PC.cdContaContabil = " & Me.CodigoContaContabil

            sugCarregaCamposPlano("PC.cdContaContabil", Me.DataAlteracao, mvarMensagem, objContaUG, False, False, False)
            ' EOF right after loading means the filter found no row at all.
            If objContaUG.EOF Then
                parMensagem = "Conta contábil " & Me.CodigoContaContabil & " não está vinculada a UG " & Me.CodigoUnidadeGestora & "."
            End If
            ' True here only signals that the check ran to the end; the outcome travels in
            ' parMensagem.
            Valida = True
        Catch ex As Exception
            parMensagem = "Ocorreu problema ao validar a permissão da conta contábil para a UG."
        End Try
    End Function
#End Region
End Class

''' <summary>
''' Checks that an active account had its latest change in the fiscal year glbExercicio. It uses the
''' same unit filters as ValidacaoContaUG plus idSituacao = 0.
''' </summary>
Public Class ValidacaoContaVigencia
    Implements IValidacaoContaContabil
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfcdUnidadeGestora As Short
    Private glfcdContaContabil As Integer
    Private glfdtAlteracao As Date

    Public Property CodigoUnidadeGestora() As Short
        Get
            Return glfcdUnidadeGestora
        End Get
        Set(ByVal value As Short)
            glfcdUnidadeGestora = value
        End Set
    End Property
    Public Property CodigoContaContabil() As Integer
        Get
            Return glfcdContaContabil
        End Get
        Set(ByVal value As Integer)
            glfcdContaContabil = value
        End Set
    End Property
    Public Property DataAlteracao() As Date
        Get
            Return glfdtAlteracao
        End Get
        Set(ByVal value As Date)
            glfdtAlteracao = value
        End Set
    End Property

#End Region
#Region "Construtores"
    Public Sub Contrutor(ByVal parCdUnidadeGestora As Short, ByVal parcdContaContabil As Integer,
                         ByVal pardtAlteracao As Date)
        CodigoUnidadeGestora = parCdUnidadeGestora
        CodigoContaContabil = parcdContaContabil
        DataAlteracao = pardtAlteracao
    End Sub
    ''' <summary>
    ''' Loads plan rows for the account keyed on PCO.dtAlteracao as of DataAlteracao, then compares
    ''' the year of the first row's dtAlteracao with glbExercicio. When no row is found, nothing is
    ''' reported, so an account with no matching row passes this particular check.
    ''' </summary>
    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoContaContabil.Valida
        Dim mvarMensagem As String = ""
        Try
            Dim objConta As New SULibrary.clsContainer
            parMensagem = ""
            mvarMensagem = " PC.cdUnidadeGestora = " & Val(glbCdUgCriacao)
            mvarMensagem &= " AND (PCO.cdUGVinculada = 9999 OR PCO.cdUGVinculada = " & Me.CodigoUnidadeGestora & ")"
            mvarMensagem &= " AND PCO.cdContaContabil = " & Me.CodigoContaContabil
            mvarMensagem &= " AND PCO.idSituacao = 0"

            sugCarregaCamposPlano("PCO.dtAlteracao", Me.DataAlteracao, mvarMensagem, objConta, False, False, False)
            ' AndAlso short-circuits, so FieldByName is never read when nothing was loaded.
            ' Example: if glbExercicio is year N and the first row's dtAlteracao falls in year
            ' N-1, the years differ and the no-validity message is set.
            If Not objConta.EOF AndAlso Year(objConta.FieldByName("dtAlteracao").AsDate) <> glbExercicio Then
                parMensagem = "Conta contábil " & Me.CodigoContaContabil & " não possui vigência no exercício de " & glbExercicio
            End If
            Valida = True
        Catch ex As Exception
            parMensagem = "Ocorreu problema ao validar a vigência da conta contábil."
        End Try
    End Function
#End Region
End Class

''' <summary>
''' Checks through funVerificaDiaAutenticacaoAberto that the authenticator day is open for
''' DataMovimento.
''' </summary>
Public Class ValidacaoDataAutenticadora
    Implements IValidacaoDataMovimento
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfcdUnidadeGestora As Short
    Private glfdtMovimento As Date

    Public Property UnidadeGestora() As Short
        Get
            Return glfcdUnidadeGestora
        End Get
        Set(ByVal value As Short)
            glfcdUnidadeGestora = value
        End Set
    End Property
    Public Property DataMovimento() As Date
        Get
            Return glfdtMovimento
        End Get
        Set(ByVal value As Date)
            glfdtMovimento = value
        End Set
    End Property

#End Region
#Region "Construtores"
    Public Function Construtor(ByVal parCdUnidadeGestora As Short, ByVal pardtMovimento As Date) As Object Implements IValidacaoDataMovimento.Construtor
        UnidadeGestora = parCdUnidadeGestora
        DataMovimento = pardtMovimento
    End Function

#End Region
    ''' <summary>
    ''' Returns True in every case. A closed day is reported only by the message, which includes the
    ''' movement date as text.
    ''' </summary>
    Public Function Valida(ByRef parMensagem As String, Optional ByVal parFuncionalidade As GARMETIX.Financeira.Dominio.enumEngrenagem = Nothing) As Boolean Implements IValidacaoDataMovimento.Valida
        If funVerificaDiaAutenticacaoAberto(DataMovimento) = False Then
            parMensagem = "Autenticadora não esta aberta para a data de movimento  " & DataMovimento
        End If
        Return True
    End Function
End Class

''' <summary>
''' Blocks December entries for managing units whose December is marked as blocked, unless the
''' municipality's state in glbUFPrefeitura is SP.
''' </summary>
Public Class ValidacaoMovimentoMes12Bloqueado
    Implements IValidacaoLancamento
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfLancamento As LancamentoContabilDTO

    Public Property Lancamento() As LancamentoContabilDTO
        Get
            Return glfLancamento
        End Get
        Set(ByVal value As LancamentoContabilDTO)
            glfLancamento = value
        End Set
    End Property
#End Region

    Public Sub Contrutor(ByVal parLancamento As LancamentoContabilDTO)
        Me.Lancamento = parLancamento
    End Sub
    ''' <summary>
    ''' Only month 12 is tested; for any other month no message is set. When funMesBloqueado reports
    ''' the unit's December as blocked, the message is set and the method returns at once. Every
    ''' path, including an exception, ends with True, so only parMensagem tells a rejection from a
    ''' pass.
    ''' </summary>
    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoLancamento.Valida
        Dim objMovDez As New clsMovimentoBloqueado
        Dim mvarRetorno As Boolean
        Try
            If Month(Lancamento.dtMovimento) = 12 Then
                ' When glbUFPrefeitura equals SP, the December lock is not consulted at all.
                If glbUFPrefeitura <> "SP" Then
                    ' The month passed here is always 12, so the call asks about December for the
                    ' entry's own unit.
                    If objMovDez.funMesBloqueado(Lancamento.cdUnidadeGestora, Month(Lancamento.dtMovimento)) Then
                        parMensagem = "O mês de Dezembro está bloqueado." & vbNewLine & vbNewLine & "Não é permitido efetuar lançamentos por este motivo."
                        mvarRetorno = True
                        Return mvarRetorno
                    End If
                End If
            End If
            mvarRetorno = True
        Catch ex As Exception
            parMensagem = "Ocorreu erro ao processar validação de movimento bloqueado."
        End Try
        mvarRetorno = True
        Return mvarRetorno
    End Function

End Class

''' <summary>
''' Hands the blocked-month test for the stored unit and movement date to funVerificaMesBloqueado.
''' </summary>
Public Class ValidacaoDataBloqueada
    Implements IValidacaoDataMovimento
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfcdUnidadeGestora As Short
    Private glfdtMovimento As Date
    Public Property UnidadeGestora() As Short
        Get
            Return glfcdUnidadeGestora
        End Get
        Set(ByVal value As Short)
            glfcdUnidadeGestora = value
        End Set
    End Property
    Public Property DataMovimento() As Date
        Get
            Return glfdtMovimento
        End Get
        Set(ByVal value As Date)
            glfdtMovimento = value
        End Set
    End Property
#End Region
#Region "Construtores"
    Public Function Construtor(ByVal parCdUnidadeGestora As Short, ByVal pardtMovimento As Date) As Object Implements IValidacaoDataMovimento.Construtor
        UnidadeGestora = parCdUnidadeGestora
        DataMovimento = pardtMovimento
    End Function

#End Region
    ''' <summary>
    ''' Clears parMensagem and passes it to funVerificaMesBloqueado together with the month, the
    ''' full date and parFuncionalidade. Any rejection text can therefore only come from that
    ''' function. Its numeric result goes through CShort, which throws on values outside the Short
    ''' range, and there is no Try here, so such an error reaches the caller. Otherwise the result
    ''' is True.
    ''' </summary>
    Public Function Valida(ByRef parMensagem As String, Optional ByVal parFuncionalidade As GARMETIX.Financeira.Dominio.enumEngrenagem = Nothing) As Boolean Implements IValidacaoDataMovimento.Valida
        Dim mvarSwMes As Short
        parMensagem = ""
        mvarSwMes = CShort(funVerificaMesBloqueado(Me.UnidadeGestora, Month(Me.DataMovimento), Me.DataMovimento, False, parMensagem, True, parFuncionalidade))
        Return True
    End Function
End Class

''' <summary>
''' Requires the movement date to fall in the fiscal year held in glbExercicio.
''' </summary>
Public Class ValidacaoDataExercicio
    Implements IValidacaoDataMovimento
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfcdUnidadeGestora As Short
    Private glfdtMovimento As Date

    Public Property UnidadeGestora() As Short
        Get
            Return glfcdUnidadeGestora
        End Get
        Set(ByVal value As Short)
            glfcdUnidadeGestora = value
        End Set
    End Property
    Public Property DataMovimento() As Date
        Get
            Return glfdtMovimento
        End Get
        Set(ByVal value As Date)
            glfdtMovimento = value
        End Set
    End Property

#End Region
#Region "Construtores"
    Public Function Construtor(ByVal parCdUnidadeGestora As Short, ByVal pardtMovimento As Date) As Object Implements IValidacaoDataMovimento.Construtor
        UnidadeGestora = parCdUnidadeGestora
        DataMovimento = pardtMovimento
    End Function

#End Region
    ''' <summary>
    ''' Example: with glbExercicio set to year N, a movement in year N-1 or N+1 gets the message.
    ''' The result is True either way.
    ''' </summary>
    Public Function Valida(ByRef parMensagem As String, Optional ByVal parFuncionalidade As GARMETIX.Financeira.Dominio.enumEngrenagem = Nothing) As Boolean Implements IValidacaoDataMovimento.Valida
        parMensagem = ""
        If Year(Me.DataMovimento) <> glbExercicio Then
            parMensagem = "Ano da data de movimento diferente do exercício."
        End If
        Return True
    End Function
End Class

''' <summary>
''' Rejects movement dates later than the global expiry date glbDataExpiracao.
''' </summary>
Public Class ValidacaoDataExpiracao
    Implements IValidacaoDataMovimento
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfcdUnidadeGestora As Short
    Private glfdtMovimento As Date

    Public Property UnidadeGestora() As Short
        Get
            Return glfcdUnidadeGestora
        End Get
        Set(ByVal value As Short)
            glfcdUnidadeGestora = value
        End Set
    End Property
    Public Property DataMovimento() As Date
        Get
            Return glfdtMovimento
        End Get
        Set(ByVal value As Date)
            glfdtMovimento = value
        End Set
    End Property
#End Region
#Region "Construtores"
    Public Function Construtor(ByVal parCdUnidadeGestora As Short, ByVal pardtMovimento As Date) As Object Implements IValidacaoDataMovimento.Construtor
        UnidadeGestora = parCdUnidadeGestora
        DataMovimento = pardtMovimento
    End Function

#End Region
    Public Function Valida(ByRef parMensagem As String, Optional ByVal parFuncionalidade As GARMETIX.Financeira.Dominio.enumEngrenagem = Nothing) As Boolean Implements IValidacaoDataMovimento.Valida
        parMensagem = ""
        ' The comparison is strictly greater, so a movement equal to the expiry date passes.
        If DataMovimento > GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDataExpiracao Then
            parMensagem = "Data do Movimento maior que a Data de Expiração."
        End If
        Return True
    End Function
End Class

''' <summary>
''' Checks that an entry can be reversed. The entry must exist for the unit and have idsistema 1,
''' and the reversal date must not be earlier than the original movement date.
''' </summary>
Public Class ValidacaoEstorno
    Implements IValidacaoEstorno
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfcdUnidadeGestora As Short
    Private glfNrLancamento As Integer
    Private glfdtMovimento As Date

    Public Property cdUnidadeGestora() As Short
        Get
            Return Me.glfcdUnidadeGestora
        End Get
        Set(ByVal value As Short)
            Me.glfcdUnidadeGestora = value
        End Set
    End Property

    Public Property numeroLancamento() As Integer
        Get
            Return Me.glfNrLancamento
        End Get
        Set(ByVal value As Integer)
            Me.glfNrLancamento = value
        End Set
    End Property

    Public Property dtMovimento() As Date
        Get
            Return Me.glfdtMovimento
        End Get
        Set(ByVal value As Date)
            Me.glfdtMovimento = value
        End Set
    End Property
#End Region
#Region "Construtores"
    Public Sub Contrutor(ByVal parCdUnidadeGestora As Short, ByVal parNrLancamento As Integer,
                         ByVal pardtMovimento As Date)
        Me.cdUnidadeGestora = parCdUnidadeGestora
        Me.numeroLancamento = parNrLancamento
        Me.dtMovimento = pardtMovimento
    End Sub

    ''' <summary>
    ''' Unlike most rules here, a rejection returns False. Each Exit Function leaves the result at
    ''' its default False with the message set, and only a path that passes all three checks reaches
    ''' Valida = True. An exception also yields False, with a generic message.
    ''' </summary>
    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoEstorno.Valida
        Try
            parMensagem = ""

            Dim objLancamento As New SULibrary.clsContainer

            ' Looks up the original entry by unit and by sequence number nrSequencia. Both numbers
            ' are concatenated straight into the SQL text.
            CarregaSQL_Mvto("SELECT idsistema, dtMovimento " &
                            "FROM Movimento " &
                            "WHERE cdUnidadeGestora = " & Me.cdUnidadeGestora &
                            "  AND nrSequencia = " & Me.numeroLancamento, objLancamento, False)
            If objLancamento.EOF Then
                parMensagem = "Lançamento não encontrado."
                Exit Function
            End If
            ' Any idsistema other than 1 is refused, which the message describes as an entry
            ' created by another application.
            If objLancamento.FieldByName("idsistema").AsInteger <> 1 Then
                parMensagem = "Não é possível estornar um movimento que foi criado por outro software aplicativo."
                Exit Function
            End If
            ' Only an earlier reversal date is refused; the same date or a later one passes. The
            ' message shows the original date formatted as day/month/year.
            If Me.dtMovimento < objLancamento.FieldByName("dtMovimento").AsDate Then
                parMensagem = "Data de Movimento informada é menor do que a data do Lançamento de Origem" &
                               " (" & VBLibrary.VB6Methods.Format6(objLancamento.FieldByName("dtMovimento").AsDate,
                                                    "dd/mm/yyyy", 0, 0) & ")"
                Exit Function
            End If
            Valida = True
        Catch ex As Exception
            parMensagem = "Erro ao validar o processo de estorno."
            Valida = False
        End Try
    End Function
#End Region
End Class
''' <summary>
''' Refuses accounts that carry idEventoPadrao = 'S' in the plan as of the movement date.
''' </summary>
Public Class ValidacaoEventoPadrao
    Implements IValidacaoContaContabil
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfcdContaContabil As Integer
    Private glfdtMovimento As Date

    Public Property cdContaContabil() As Integer
        Get
            Return Me.glfcdContaContabil
        End Get
        Set(ByVal value As Integer)
            Me.glfcdContaContabil = value
        End Set
    End Property

    Public Property dtMovimento() As Date
        Get
            Return Me.glfdtMovimento
        End Get
        Set(ByVal value As Date)
            Me.glfdtMovimento = value
        End Set
    End Property
#End Region
#Region "Construtores"
    Public Sub Contrutor(ByVal parcdContaContabil As Integer, ByVal pardtMovimento As Date)
        Me.cdContaContabil = parcdContaContabil
        Me.dtMovimento = pardtMovimento
    End Sub

    ''' <summary>
    ''' Returns True after the lookup whether or not the account is flagged. On an exception the
    ''' result stays False and a generic message is set.
    ''' </summary>
    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoContaContabil.Valida
        Try
            parMensagem = ""

            Dim objEventoPadrao As New SULibrary.clsContainer

            sugCarregaCamposPlano("1", Me.dtMovimento, "PC.cdContaContabil = " & Me.cdContaContabil &
                                  " AND PCO.idEventoPadrao = 'S'", objEventoPadrao, False, False, False)
            ' Any loaded row means the account carries the 'S' flag; none of its fields is read.
            If Not objEventoPadrao.EOF Then
                parMensagem = "A conta " & Me.cdContaContabil & " não pode ser utilizada, a mesma esta definida como evento padrão."
            End If

            objEventoPadrao = Nothing
            Valida = True
        Catch ex As Exception
            parMensagem = "Ocorreu erro ao processar o serviço de validação de evento padrão."
        End Try
    End Function
#End Region
End Class

''' <summary>
''' Allows balance-implantation operations only when the movement month is January.
''' </summary>
Public Class ValidacaoImplantacaoSaldo
    Implements IValidacaoEstorno

#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfdtMovimento As Date

    Public Property dtMovimento() As Date
        Get
            Return Me.glfdtMovimento
        End Get
        Set(ByVal value As Date)
            Me.glfdtMovimento = value
        End Set
    End Property
#End Region
#Region "Construtores"
    Public Sub Contrutor(ByVal pardtMovimento As Date)
        Me.dtMovimento = pardtMovimento
    End Sub
    ''' <summary>
    ''' Forwards to Valida and mirrors its result, so it returns False only when Valida's catch
    ''' block has run.
    ''' </summary>
    Public Function IValidacaoEstorno_Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoEstorno.Valida
        If Valida(parMensagem) = False Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' A month other than 1 sets the message but still returns True.
    ''' </summary>
    Public Function Valida(ByRef parMensagem As String) As Boolean
        Try
            If Month(Me.dtMovimento) <> 1 Then
                parMensagem = "Operação envolvendo Implantação de Saldos só poderá ser realizada em Janeiro."
            End If

            Valida = True
        Catch ex As Exception
            parMensagem = "Ocorreu um problema ao validar movimentação de implamentação de saldos."
            Valida = False
        End Try
    End Function


#End Region
End Class

''' <summary>
''' Requires the standardized entry (LCP) to have option 4, which the message names as balance
''' implantation, configured for its validity date.
''' </summary>
Public Class ValidacaoLCPImplantacaoSaldo
    Implements IValidacaoLCP

    ''' <summary>
    ''' SELECT TOP 1 1 only tests whether a row exists. EOF means no configuration row has idOpcao 4
    ''' for this idLancamento and dtVigencia, and then the message is set. dtVigencia goes through
    ''' funSQLAjustaData before it is placed in the SQL. The result is True in all cases, and
    ''' exceptions are not caught here.
    ''' </summary>
    Public Function Valida(ByRef parDadosLCP As LanContabilPadronizadoDTO, ByRef parMensagem As String) As Boolean Implements IValidacaoLCP.Valida
        Dim mvarSql As String
        Dim objOpcoes As New SULibrary.clsContainer

        mvarSql = "SELECT TOP 1 1 "

        parMensagem = ""

        CarregaSQL_PA(mvarSql & "  FROM PPALancamentoPadronizadoConfiguracoes" &
                    " WHERE idLancamento = " & parDadosLCP.idLancamento &
                    "   AND dtVigencia = " & funSQLAjustaData(parDadosLCP.dtVigencia) &
                    "   AND idOpcao = 4", objOpcoes, False)
        If objOpcoes.EOF Then
            parMensagem = "Lançamento contábil padronizado não esta configurado com o tipo implantação de saldos."
        End If
        Return True
    End Function
End Class

''' <summary>
''' Runs the same query as ValidacaoLCPImplantacaoSaldo with the test inverted: the query must
''' return no row, so an LCP configured with option 4 is refused here.
''' </summary>
Public Class ValidacaoLCPNormal
    Implements IValidacaoLCP

    Public Function Valida(ByRef parDadosLCP As LanContabilPadronizadoDTO, ByRef parMensagem As String) As Boolean Implements IValidacaoLCP.Valida
        Dim mvarSql As String
        Dim objOpcoes As New SULibrary.clsContainer

        mvarSql = "SELECT TOP 1 1 "

        parMensagem = ""

        CarregaSQL_PA(mvarSql & "  FROM PPALancamentoPadronizadoConfiguracoes" &
                    " WHERE idLancamento = " & parDadosLCP.idLancamento &
                    "   AND dtVigencia = " & funSQLAjustaData(parDadosLCP.dtVigencia) &
                    "   AND idOpcao = 4", objOpcoes, False)
        If Not objOpcoes.EOF Then
            parMensagem = "Lançamento contábil padronizado esta configurado com o tipo implamentação de saldos."
        End If
        Return True
    End Function
End Class

''' <summary>
''' Refuses reversing a balance implantation when the account already has funded-debt movement in
''' the managing unit.
''' </summary>
Public Class ValidacaoMovDividaFundada
    Implements IValidacaoContaContabil
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfcdUnidadeGestora As Short
    Private glfcdContaContabil As Integer

    Public Property cdUnidadeGestora() As Short
        Get
            Return Me.glfcdUnidadeGestora
        End Get
        Set(ByVal value As Short)
            Me.glfcdUnidadeGestora = value
        End Set
    End Property

    Public Property cdContaContabil() As Integer
        Get
            Return Me.glfcdContaContabil
        End Get
        Set(ByVal value As Integer)
            Me.glfcdContaContabil = value
        End Set
    End Property

#End Region
#Region "Construtores"
    Public Sub Contrutor(ByVal parCdUnidadeGestora As Short, ByVal parcdContaContabil As Integer)
        Me.cdUnidadeGestora = parCdUnidadeGestora
        Me.cdContaContabil = parcdContaContabil
    End Sub

    ''' <summary>
    ''' Uses On Error, so any runtime error jumps to Trata_Erro, which sets a generic message and
    ''' exits with the default False. When funContaDaDivida reports that the account belongs to a
    ''' debt, that debt is loaded and funExisteMovimentoContaDivida is asked whether movements
    ''' exist; if they do, the message is set. Accounts not tied to a debt pass directly.
    ''' </summary>
    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoContaContabil.Valida
        On Error GoTo Trata_Erro

        parMensagem = ""

        Dim objDivida As New clsCadDividaFundada
        Dim mvarcdDivida As Integer

        ' mvarcdDivida starts at 0, and the debt loaded next uses whatever value funContaDaDivida
        ' leaves in it.
        If objDivida.funContaDaDivida(Me.cdContaContabil, mvarcdDivida, Me.cdUnidadeGestora, False) Then
            Call objDivida.carregaDivida(mvarcdDivida, Me.cdUnidadeGestora, "", #12/30/1899#)
            If objDivida.funExisteMovimentoContaDivida(Me.cdUnidadeGestora, 0, VBLibrary.VB6Support.DoubleToDate6(Me.cdContaContabil), True) Then
                parMensagem = "A conta " & Me.cdContaContabil & " possui movimento de Dívida Fundada, não é possível estornar a implantação de saldos."
            End If

        End If

        Valida = True
        ' From here on, errors are ignored so that clearing the object cannot divert into
        ' Trata_Erro after the result is already True.
        On Error Resume Next
        objDivida = Nothing

        ' Exit Function keeps the normal path from falling into the error label below.
        Exit Function
Trata_Erro:
        parMensagem = "Ocorreu erro ao processar validação do movimento da dívida fundada."
        Exit Function
    End Function
#End Region
End Class

''' <summary>
''' Requires the account to have the same information nature (idSistemaConta) as the value supplied,
''' which the message describes as the counterpart account's nature.
''' </summary>
Public Class ValidacaoNaturezaConta
    Implements IValidacaoContaContabil
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfContaContabil As ContaContabilDTO
    Private glfdtMovimento As Date
    Private glfidSistemaConta As Short

    Public Property ContaContabil() As ContaContabilDTO
        Get
            Return Me.glfContaContabil
        End Get
        Set(ByVal value As ContaContabilDTO)
            Me.glfContaContabil = value
        End Set
    End Property

    Public Property DataMovimento() As Date
        Get
            Return Me.glfdtMovimento
        End Get
        Set(ByVal value As Date)
            Me.glfdtMovimento = value
        End Set
    End Property
    Public Property NaturezaInformacao() As Short
        Get
            Return Me.glfidSistemaConta
        End Get
        Set(ByVal value As Short)
            Me.glfidSistemaConta = value
        End Set
    End Property

#End Region
#Region "Construtores"
    Public Sub Construtor(ByVal pardtMovimento As Date, ByVal parContaContabil As ContaContabilDTO,
                          ByVal paridSistemaConta As Short)
        Me.DataMovimento = pardtMovimento
        Me.ContaContabil = parContaContabil
        Me.NaturezaInformacao = paridSistemaConta
    End Sub

    ''' <summary>
    ''' Loads plan rows for ContaContabil.cdConta whose idSistemaConta differs from
    ''' NaturezaInformacao. Finding any row means a mismatch and sets the two-line message.
    ''' ContaContabil must be set, otherwise reading cdConta throws and the catch leaves False with
    ''' the generic text.
    ''' </summary>
    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoContaContabil.Valida
        Try
            parMensagem = ""

            Dim objEventoPadrao As New SULibrary.clsContainer

            sugCarregaCamposPlano("1", Me.DataMovimento, "PC.cdContaContabil = " & Me.ContaContabil.cdConta &
                                  " AND PCO.idSistemaConta <> " & Me.NaturezaInformacao, objEventoPadrao, False, False, False)
            If Not objEventoPadrao.EOF Then
                parMensagem = "A conta contábil " & Me.ContaContabil.cdConta & " não pode ser utilizada." & vbNewLine
                parMensagem &= "Ela deve ser da mesma natureza de informação da conta contábil da contrapartida."
            End If

            objEventoPadrao = Nothing
            Valida = True
        Catch ex As Exception
            parMensagem = "Ocorreu erro ao processar o serviço de validação de evento padrão."
        End Try
    End Function
#End Region
End Class

''' <summary>
''' Checks the surplus attributes on an entry's debit and credit accounts when those accounts carry
''' the surplus indicator.
''' </summary>
Public Class ValidacaoSuperFavit
    Implements IValidacaoLancamento
#Region "Propriedades"
    'Deve existir um construtor que direciona para a estrutura interna
    Private glfLancamento As LancamentoContabilDTO

    Public Property Lancamento() As LancamentoContabilDTO
        Get
            Return glfLancamento
        End Get
        Set(ByVal value As LancamentoContabilDTO)
            glfLancamento = value
        End Set
    End Property
#End Region
    Public Sub Contrutor(ByVal parLancamento As LancamentoContabilDTO)
        Me.Lancamento = parLancamento
    End Sub
    ''' <summary>
    ''' Runs funContasAtivoPassivoMista for the debit account and then the credit account, sharing
    ''' parMensagem. The helper clears the message and fills it only on error. The branches below
    ''' set at most one message, in this order of priority: debit attribute missing, credit
    ''' attribute missing, then identical attributes on identical accounts. Example: a qualifying
    ''' debit account with indSuperavitDebito = 1 fails the first test, because values up to 1 count
    ''' as not informed.
    ''' </summary>
    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoLancamento.Valida
        On Error GoTo Trata_Erro
        Dim mvarSuperavitD As Boolean = funContasAtivoPassivoMista(Lancamento.cdContaContabilDebito, Me.Lancamento.dtMovimento, parMensagem)
        ' Exiting here leaves the result False and keeps the helper's error text.
        If parMensagem <> "" Then Exit Function

        Dim mvarSuperavitC As Boolean = funContasAtivoPassivoMista(Lancamento.cdContaContabilCredito, Me.Lancamento.dtMovimento, parMensagem)
        If parMensagem <> "" Then Exit Function

        If mvarSuperavitD And Lancamento.indSuperavitDebito <= 1 Then
            parMensagem = "É necessário informar o Atributo de Superavit para a conta contábil débito."
        ElseIf mvarSuperavitC And Lancamento.indSupervitCredito <= 1 Then
            parMensagem = "É necessário informar o Atributo de Superavit para a conta contábil crédito."
        ElseIf mvarSuperavitD And mvarSuperavitC Then
            ' Equal attributes are refused only when both sides use the same account and the entry
            ' comes from a standardized entry (idLancamento > 0) whose OpcaoValidaCC_TCE check
            ' returns False. With idLancamento 0 the pair passes.
            If Lancamento.indSuperavitDebito = Lancamento.indSupervitCredito And Lancamento.cdContaContabilDebito = Lancamento.cdContaContabilCredito Then
                If Lancamento.idLancamento > 0 Then
                    Dim objOpcoes As New LanContabilPadronizadoService

                    If objOpcoes.OpcaoValidaCC_TCE(Lancamento.idLancamento, Lancamento.dtMovimento) = False Then
                        parMensagem = "Os Atributos informados para Débito e Crédito devem ser diferentes."
                    End If
                End If
            End If
        End If

        Valida = True
        ' Errors after the result is set are ignored instead of jumping to Trata_Erro.
        On Error Resume Next

        Exit Function
Trata_Erro:
        parMensagem = "Ocorreu erro ao processar validação de contas indicador de superavit."
        Exit Function
    End Function
    ''' <summary>
    ''' Returns True when the account, as of the movement date, has a cdNivelContabil starting with
    ''' '1.' or '2.' and idIndicadorSuperavit 2. On an error the message is set and the function
    ''' exits with its default False.
    ''' </summary>
    Private Function funContasAtivoPassivoMista(ByVal parcdContaContabil As Integer,
                                                ByVal pardtMovimento As Date,
                                                ByRef parMensagem As String) As Boolean
        On Error GoTo Trata_Erro
        Dim mvarResultado As Boolean
        parMensagem = ""

        Dim objConta As New SULibrary.clsContainer

        ' The parentheses group the two nivel prefixes, so the OR cannot bypass the account and
        ' indicator restrictions.
        sugCarregaCamposPlano("cdNivelContabil", pardtMovimento,
                              "PC.cdContaContabil = " & parcdContaContabil &
                              " AND (PC.cdNivelContabil LIKE '1.%' OR PC.cdNivelContabil LIKE '2.%') AND idIndicadorSuperavit = " & 2,
                              objConta, False, False, False)

        ' A row exists only when all conditions hold, so Not EOF is the answer.
        mvarResultado = Not objConta.EOF

        On Error Resume Next

        objConta = Nothing

        ' Returning here keeps the normal path out of Trata_Erro.
        Return mvarResultado
Trata_Erro:
        parMensagem = "Ocorreu erro ao processar validação de contas indicador de superavit."
        Exit Function
    End Function
End Class

''' <summary>
''' Requires both the debit and credit types of a standardized entry to be 1 or 2, which the message
''' names as accounting account and subject group.
''' </summary>
Public Class ValidacaoTipoConta
    Implements IValidacaoLCP
    Public Function Valida(ByRef parDadosLCP As LanContabilPadronizadoDTO, ByRef parMensagem As String) As Boolean Implements IValidacaoLCP.Valida
        Dim mvarCabecalho As String = "Este processo exige que os tipos de contas usadas no LCP sejam de Conta Contábil ou Grupo de Assunto." & vbNewLine
        parMensagem = ""


        ' The And of two inequalities is true only when the type is neither 1 nor 2. For example,
        ' type 3 on the debit side triggers the debit message, and the credit side is then not
        ' examined. At most one message is produced, and the result is True regardless.
        If parDadosLCP.idTipoDebio <> 1 And parDadosLCP.idTipoDebio <> 2 Then
            parMensagem = mvarCabecalho & "Conta contábil débito relacionada ao LCP: " & parDadosLCP.idLancamento &
                          " não é do" &
                          " tipo Conta Contábil e nem Grupo de Assunto."
        ElseIf parDadosLCP.idTipoCredito <> 1 And parDadosLCP.idTipoCredito <> 2 Then
            parMensagem = mvarCabecalho & "Conta contábil crédito relacionada ao LCP: " & parDadosLCP.idLancamento &
                          " não é do" &
                          " tipo Conta Contábil e nem Grupo de Assunto."

        End If

        Return True
    End Function
End Class
