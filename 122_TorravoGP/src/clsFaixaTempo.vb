' Loads, edits, validates, saves and deletes one FAIXATEMPO record and the related child lists the
' screen shows with it. The record lives in glfDados, and child containers hang off it as object
' fields: groups, annual installment ranges, class-hour verbas, and the base verbas derived from a
' formula. Carrega or NovoRegistro must run first. They create those child fields and the extra
' Menu and ActiveButton fields that Grava, Exclui and the log routine read. Saving rewrites the
' child tables by deleting and reinserting them. A record already referenced in
' HistoricoFaixaTempo gets only a partial UPDATE of three columns. Every routine catches its own
' exceptions, shows them in a message box and returns False.
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTela
Imports SULibrary.modSULog
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary
Imports GP.Dominio.FaixaTempo
Imports System.Windows.Forms
Imports System.Linq


Public Class clsFaixaTempo

    ''' <summary>
    ''' Current record plus child containers stored as Data_Object fields, whose names come from the
    ''' Nmcon* properties.
    ''' </summary>
    Private glfDados As New clsContainer
    ''' <summary>
    ''' Holds the last verba row loaded, either by Carrega (from cdVerbaFaixa) or by ValidaVerba
    ''' (from the verba being checked); exposed through VerbaFolha.
    ''' </summary>
    Private glfVerbaFolha As New clsContainer

    ''' <summary>
    ''' Name/value list that zzzGravaFaixaTempoCampos turns into the partial UPDATE statement.
    ''' </summary>
    Private glfCamposAtualizar As clsContainer 'cria uma vez, depois atualiza os dados
    ''' <summary>
    ''' True after NovoRegistro and False after Carrega; Grava uses it to log the save as "INC" or
    ''' "ALT".
    ''' </summary>
    Private glfidInclui As Boolean

#Region "Rotinas referentes ao ComboBox do Tipo de Faixa de Tempo"


    ''' <summary>
    ''' The values 0 to 4 follow the same order as the items CarregaComboMovimentoFaixa adds, so a
    ''' list position lines up with an enum value.
    ''' </summary>
    Friend Enum enuMovimentoFaixa
        DiasAfastamentoLicencaAbono_D = 0
        NumeroPeriodos_P = 1
        ProgressaoValorVerba_V = 2
        ProgressaoFaixaCargo_C = 3
        ProgressaoFaixaFuncao_F = 4
    End Enum


    ''' <summary>
    ''' One-letter codes matching the enum suffixes; dsGravaLetraMovimentoFaixa maps an enum value
    ''' to one of these.
    ''' </summary>
    Private Const TIPO_MOVTO_FAIXA_DiasAfastLicAbono = "D"
    Private Const TIPO_MOVTO_FAIXA_NumeroPeriodos = "P"
    Private Const TIPO_MOVTO_FAIXA_ProgVlVerba = "V"
    Private Const TIPO_MOVTO_FAIXA_ProgFxCargo = "C"
    Private Const TIPO_MOVTO_FAIXA_ProgFxFuncao = "F"


    ''' <summary>
    ''' Clears the list and adds the five descriptions in enum order; changing this order breaks the
    ''' position-to-code mapping.
    ''' </summary>
    Public Sub CarregaComboMovimentoFaixa(ByVal parComboMovimentoFaixa As VB6ComboBox)
        parComboMovimentoFaixa.Clear()
        parComboMovimentoFaixa.AddItem("Dias de Afastamento da Licença/Abono", -1)
        parComboMovimentoFaixa.AddItem("Número de Períodos", -1)
        parComboMovimentoFaixa.AddItem("Progressão do Valor da Verba", -1)
        parComboMovimentoFaixa.AddItem("Progressão da Faixa do Cargo", -1)
        parComboMovimentoFaixa.AddItem("Progressão da Faixa da Função", -1)
    End Sub

    ''' <summary>
    ''' The five cd* properties expose the enum values as Byte to callers outside the class, where
    ''' the Friend enum is not reachable.
    ''' </summary>
    Public ReadOnly Property cdTpMovtoFaixa_DiasAfastLicAbono_D() As Byte
        Get
            Return enuMovimentoFaixa.DiasAfastamentoLicencaAbono_D
        End Get
    End Property

    Public ReadOnly Property cdTpMovtoFaixa_NumeroPeriodos_P() As Byte
        Get
            Return enuMovimentoFaixa.NumeroPeriodos_P
        End Get
    End Property

    Public ReadOnly Property cdTpMovtoFaixa_ProgVlVerba_V() As Byte
        Get
            Return enuMovimentoFaixa.ProgressaoValorVerba_V
        End Get
    End Property

    Public ReadOnly Property cdTpMovtoFaixa_ProgFxCargo_C() As Byte
        Get
            Return enuMovimentoFaixa.ProgressaoFaixaCargo_C
        End Get
    End Property

    Public ReadOnly Property cdTpMovtoFaixa_ProgFxFuncao_F() As Byte
        Get
            Return enuMovimentoFaixa.ProgressaoFaixaFuncao_F
        End Get
    End Property

    ''' <summary>
    ''' Converts a list position or enum value to the stored letter, for example 2 gives "V" and 4
    ''' gives "F".
    ''' </summary>
    Public Function dsGravaLetraMovimentoFaixa(ByVal parinRetorno As Short) As String
        Select Case parinRetorno
            Case enuMovimentoFaixa.DiasAfastamentoLicencaAbono_D
                Return TIPO_MOVTO_FAIXA_DiasAfastLicAbono

            Case enuMovimentoFaixa.NumeroPeriodos_P
                Return TIPO_MOVTO_FAIXA_NumeroPeriodos

            Case enuMovimentoFaixa.ProgressaoValorVerba_V
                Return TIPO_MOVTO_FAIXA_ProgVlVerba

            Case enuMovimentoFaixa.ProgressaoFaixaCargo_C
                Return TIPO_MOVTO_FAIXA_ProgFxCargo

            Case enuMovimentoFaixa.ProgressaoFaixaFuncao_F
                Return TIPO_MOVTO_FAIXA_ProgFxFuncao

            ' Any value outside 0 to 4, such as -1 for no selection, yields an empty string.
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The five ds* properties return the letter codes; ValidaVerba compares its upper-cased
    ''' argument against dsTpMovtoFaixa_DiasAfastLicAbono.
    ''' </summary>
    Public ReadOnly Property dsTpMovtoFaixa_DiasAfastLicAbono() As String
        Get
            Return TIPO_MOVTO_FAIXA_DiasAfastLicAbono
        End Get
    End Property

    Public ReadOnly Property dsTpMovtoFaixa_NumeroPeriodos() As String
        Get
            Return TIPO_MOVTO_FAIXA_NumeroPeriodos
        End Get
    End Property

    Public ReadOnly Property dsTpMovtoFaixa_ProgVlVerba() As String
        Get
            Return TIPO_MOVTO_FAIXA_ProgVlVerba
        End Get
    End Property

    Public ReadOnly Property dsTpMovtoFaixa_ProgFxCargo() As String
        Get
            Return TIPO_MOVTO_FAIXA_ProgFxCargo
        End Get
    End Property

    Public ReadOnly Property dsTpMovtoFaixa_ProgFxFuncao() As String
        Get
            Return TIPO_MOVTO_FAIXA_ProgFxFuncao
        End Get
    End Property

#End Region  'Rotinas referentes ao ComboBox do Tipo de Faixa de Tempo

    ''' <summary>
    ''' Returns True only if the main query and the verba query both succeed and, when a row exists,
    ''' the children load too; any Exit Function leaves the result False.
    ''' </summary>
    Function Carrega(ByVal parCdFaixaTempo As Short) As Boolean

        Try
            ' Marks the record as existing, so a later Grava logs "ALT".
            glfidInclui = False

            ' The code is cast to Integer and concatenated into the SQL; TOP 1 keeps at most one
            ' row in glfDados.
            If glfDados.LoadFromSQL("SELECT TOP 1 * FROM FAIXATEMPO WHERE cdFaixa = " & CInt(parCdFaixaTempo), glbDatabaseEmpresaODBC) Then
                If glfDados.Count > 0 Then

                    ' Child containers are reset before loading so data from a previously loaded
                    ' record never survives.
                    zzzInicializaContainerFilho(NmconGrupos)
                    zzzInicializaContainerFilho(NmconFaixasParcelamento)
                    '  nao faz sentido carregar dados de horas aula sem a info de verba hora aula carregada no combo
                    zzzInicializaContainerFilho(NmconVerbasHorasAula)
                    zzzInicializaContainerFilho(NmconVerbasBaseLicPremio)

                    ' Adds Menu and ActiveButton, which zzzGravaLog and the screen expect to
                    ' exist.
                    If Not zzzCriaCamposAdicionaisClasse() Then
                        Exit Function
                    End If

                    If Not CarregaGrupos(parCdFaixaTempo) Then
                        Exit Function
                    End If

                    If Not CarregaInfoParametrosParcelasPecunia(parCdFaixaTempo) Then
                        Exit Function
                    End If

                End If

                ' Runs whenever the main query succeeds, even with zero rows, and loads the verba
                ' named in cdVerbaFaixa into glfVerbaFolha.
                If zzzCarregaInfoVerbaFolha() Then
                    Carrega = True
                Else
                    Exit Function
                End If

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Function

    ''' <summary>
    ''' Public wrapper so the screen can reload only the group list; each call replaces the
    ''' container from the database.
    ''' </summary>
    Public Function CarregaGrupos(ByVal parCdFaixaTempo As Short) As Boolean
        Try
            Return zzzCarregaGrupos(parCdFaixaTempo)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Function

    ''' <summary>
    ''' AndAlso stops at the first failing loader. The order matters only for the error path, since
    ''' each loader reads just glfDados fields already filled by Carrega.
    ''' </summary>
    Public Function CarregaInfoParametrosParcelasPecunia(ByVal parCdFaixaTempo As Short) As Boolean

        Try

            ' zzzCarregaVerbasBaseLicPremio is called without a code, so it falls back to
            ' cdVerbaFaixa of the current record.
            If zzzCarregaFaixasParcelamento(parCdFaixaTempo) AndAlso zzzCarregaVerbasHorasAula() AndAlso zzzCarregaVerbasBaseLicPremio() Then
                Return True
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Function

    ''' <summary>
    ''' True when at least one HistoricoFaixaTempo row points to this code. Grava uses this to
    ''' choose between the full save and the three-field UPDATE.
    ''' </summary>
    Public Function IdFaixaTempoEmUso(ByVal parCdFaixaTempo As Integer) As Boolean
        Dim lcontReferenciaFaixaTempo As New clsContainer

        Try
            ' If the query fails, the result stays False, which Grava treats as not in use.
            If lcontReferenciaFaixaTempo.LoadFromSQL("Select top 1 cdFaixa from HistoricoFaixaTempo where cdFaixa = " & parCdFaixaTempo, glbDatabaseEmpresaODBC) Then
                IdFaixaTempoEmUso = lcontReferenciaFaixaTempo.Count > 0
                lcontReferenciaFaixaTempo = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Function

    ''' <summary>
    ''' The Nmcon* names are used both as field names in glfDados and as keys the screen uses to
    ''' reach the child containers.
    ''' </summary>
    Public ReadOnly Property NmconFaixasParcelamento() As String
        Get
            Return "conFaixasParcelamento"
        End Get
    End Property

    ''' <summary>
    ''' Fills the shared glb* consultation globals, which supConsultaTabela reads, so they must all
    ''' be set before the call. The selected code comes back through glbItemSelect.
    ''' </summary>
    Public Function ConsultaBotao()
        glbTituloConsulta = "Tempo de Serviço"
        glbNomeTabela = "FaixaTempo"
        glbNomeColunas = "[Código] [Descrição]"
        glbCampo = "[CdFaixa] [DsFaixa]"
        glbRetorno = "CdFaixa"
        glbSQL = ""
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        ' An empty glbSQL and glbNomeDatabase together with glbConnect point the lookup at the
        ' company database.
        supConsultaTabela("")

        Return glbItemSelect

    End Function
    ''' <summary>
    ''' Opens the generic Verba lookup and reports True regardless of what the user picks; the
    ''' choice is read elsewhere.
    ''' </summary>
    Public Function ConsultaPecuniaVerbaHorasAula() As Boolean

        ConsultaTabela("Verba", "")
        Return True

    End Function
    Public Function ConsultaPecuniaVerbaBaseLicPremio() As Boolean

        ConsultaTabela("Verba", "")
        Return True

    End Function

    ''' <summary>
    ''' Child container holding FaixaTempoGrupoFXA rows joined with the group name as dsGrupo.
    ''' </summary>
    Public ReadOnly Property NmconGrupos() As String
        Get
            Return "conGruposFaltasAfastamentos"
        End Get
    End Property

    Public ReadOnly Property NmconVerbasHorasAula() As String
        Get
            Return "conVerbasHorasAula"
        End Get
    End Property
    ''' <summary>
    ''' Prepares glfDados to hold a new record with the given key; nothing is written to the
    ''' database until Grava.
    ''' </summary>
    Public Sub NovoRegistro(ByVal parChave As Integer)

        Try

            With glfDados

                ' The WHERE 1=2 query returns no rows but gives glfDados the FAIXATEMPO column
                ' layout, which Insert needs when nothing was ever loaded.
                If .FieldCount = 0 Then 'se os campos ainda não estão criados
                    .LoadFromSQL("SELECT TOP 1 * FROM FAIXATEMPO WHERE 1=2", glbDatabaseEmpresaODBC)
                End If

                ' Insert comes after the layout exists and before the key and child fields are
                ' set, because those writes go to this new current row.
                .Insert()   'insere um registro vazio
                glfidInclui = True

                'seta a chave
                .Fields("cdFaixa").AsInteger = parChave

                'Inicializa os possíveis containers filhos
                zzzInicializaContainerFilho(NmconGrupos)
                zzzInicializaContainerFilho(NmconFaixasParcelamento)
                zzzInicializaContainerFilho(NmconVerbasHorasAula)
                zzzInicializaContainerFilho(NmconVerbasBaseLicPremio)

                'Adiciona os campos esxtras para podemos fazer tudo automaticamente em SUTELA
                zzzCriaCamposAdicionaisClasse()

            End With

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the verba into the caller's container. It returns True only when the row exists;
    ''' otherwise it explains why in parMensagem. The horas-aula variant below differs only in its
    ''' error text.
    ''' </summary>
    Public Function ValidaPecuniaVerbaBaseLicPremio(ByVal parcdVerba As Integer, ByVal parVerba As clsContainer, ByRef parMensagem As String) As Boolean
        Try
            If Not parVerba.LoadFromSQL("SELECT TOP 1 * FROM Verba WHERE cdVerba = " & parcdVerba, glbDatabaseEmpresaODBC) Then
                parMensagem = "Erro na busca da verba (Verba Base Licença Prêmio)"
            Else
                If parVerba.Count = 0 Then
                    parMensagem = "Verba não cadastrada."
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as the base-verba check, used when a verba is added to the class-hour list.
    ''' </summary>
    Public Function ValidaPecuniaVerbaHorasAula(ByVal parcdVerba As Integer, ByVal parVerba As clsContainer, ByRef parMensagem As String) As Boolean
        Try
            If Not parVerba.LoadFromSQL("SELECT TOP 1 * FROM Verba WHERE cdVerba = " & parcdVerba, glbDatabaseEmpresaODBC) Then
                parMensagem = "Erro na busca da verba (Verba Horas Aula)"
            Else
                If parVerba.Count = 0 Then
                    parMensagem = "Verba não cadastrada."
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try
    End Function

    ''' <summary>
    ''' Exposes the live container, so screen edits go straight into the record Grava writes.
    ''' </summary>
    Public ReadOnly Property Dados() As clsContainer
        Get
            Return glfDados
        End Get
    End Property

    ''' <summary>
    ''' Deletes children before the parent: groups, then annual installments, then the FAIXATEMPO
    ''' row, and finally writes an "EXC" log entry. The first failing step sets the message and
    ''' stops the chain.
    ''' </summary>
    Public Function Exclui(ByRef parMensagemErro As String) As Boolean

        Try

            parMensagemErro = ""

            ' The key comes from the loaded record, so Carrega must have run on the record to
            ' delete.
            If Not supCreateRecordset("DELETE FROM FaixaTempoGrupoFXA WHERE cdFaixa = " & glfDados.Fields("cdFaixa").AsString,
                              , , glbDatabaseEmpresaODBC) Then

                parMensagemErro = "Erro ao excluir registro na tabela FaixaTempoGrupoFXA."

            ElseIf Not supCreateRecordset("DELETE FROM FAIXA_TEMPO_PARCELA_ANUAL WHERE CD_FAIXA = " & glfDados.Fields("cdFaixa").AsString,
                              , , glbDatabaseEmpresaODBC) Then

                parMensagemErro = "Erro ao excluir registro na tabela FAIXA_TEMPO_PARCELA_ANUAL."

            ElseIf Not supCreateRecordset("DELETE FROM FAIXATEMPO WHERE cdFaixa = " & glfDados.Fields("cdFaixa").AsString,
                              , , glbDatabaseEmpresaODBC) Then

                parMensagemErro = "Erro ao excluir registro na tabela FAIXATEMPO."

            ElseIf Not zzzGravaLog("EXC", parMensagemErro) Then
                'parMensagemErro - retornada por parâmetro

            Else
                ' Reached only when all three deletes and the log succeed.
                Exclui = True
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try
    End Function

    ''' <summary>
    ''' Saves the record and its children in a fixed order, stopping at the first failure with
    ''' parMensagemErro set, and logs INC or ALT at the end.
    ''' </summary>
    Public Function Grava(ByRef parMensagemErro As String) As Boolean

        Try

            ' zzzPreparaGravacao first serialises the class-hour list into DsVerbaHoraAula. A
            ' record already used in history gets only the limited UPDATE; otherwise the whole row
            ' is saved. Groups are then rewritten.
            If zzzPreparaGravacao() AndAlso
               If(IdFaixaTempoEmUso(glfDados.Fields("cdFaixa").AsInteger), zzzGravaFaixaTempoCampos(parMensagemErro), zzzGravaFaixaTempo(parMensagemErro)) AndAlso
               (zzzGravaGrupos(parMensagemErro)) Then

                ' Runs after the groups are saved so the check sees the new rows. It only warns
                ' about items repeated across groups and never blocks the save.
                VerificaItensRepetidosFaixaTempoOuGrupo(glfDados.Fields("cdFaixa").AsInteger, 0)

                ' Installments are rewritten only after the conflict message; a failure here still
                ' leaves the main row and groups saved.
                If zzzGravaInfoPecunia(parMensagemErro) AndAlso
                    zzzGravaLog(If(glfidInclui, "INC", "ALT"), parMensagemErro) Then
                    Grava = True
                End If

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try
    End Function

    ''' <summary>
    ''' Checks a verba for the selected movement type. Warnings go out through
    ''' parMensagemAdvertencia and the result is True only when every applicable rule passes.
    ''' </summary>
    Public Function ValidaVerba(
              ByVal parcdVerba As Integer,
              ByVal parIdRetorno As String,
              ByRef parMensagemAdvertencia As String,
              ByVal ParPagamentoPecunia As Short,
              Optional ByVal parIdCarregaVerbasIncidenciaLicPremio As Boolean = False) As Boolean

        '- cdverba: obrigatório veba existente
        '- tpreferencia: Horas (qndo parIdRetorno = 'D')
        '- incidencia de cálculo: (qndo parIdRetorno = 'D')

        Try

            ' Loads into glfVerbaFolha, so after validation VerbaFolha shows the verba just
            ' checked rather than the saved one.
            If glfVerbaFolha.LoadFromSQL("select top 1 * from verba where cdverba = " & parcdVerba, glbDatabaseEmpresaODBC) Then
                If glfVerbaFolha.Count = 0 Then
                    parMensagemAdvertencia = "Verba não cadastrada."
                Else
                    ' Only the first letter counts, upper-cased, so "d" or "Dias" both become "D".
                    parIdRetorno = UCase(Left(parIdRetorno, 1))

                    ' Type D requires a verba whose tpReferencia is "H".
                    If parIdRetorno = dsTpMovtoFaixa_DiasAfastLicAbono AndAlso glfVerbaFolha.Fields("tpReferencia").AsString <> "H" Then
                        parMensagemAdvertencia = "Verba deverá ser em Horas."

                    Else

                        ' The base verbas are loaded when pecunia payment is 1 and either the
                        ' caller asks for it or the type is D. They are loaded into the glfDados
                        ' child container, replacing its earlier content.
                        If (parIdCarregaVerbasIncidenciaLicPremio Or parIdRetorno = dsTpMovtoFaixa_DiasAfastLicAbono) And
                        ParPagamentoPecunia = 1 Then
                            If Not zzzCarregaVerbasBaseLicPremio(parcdVerba) Then
                                Exit Function
                            Else
                                ' For type D with pecunia, the verba's formula must yield at least
                                ' one incident verba; an empty result is rejected.
                                If parIdRetorno = dsTpMovtoFaixa_DiasAfastLicAbono AndAlso glfDados.Fields(NmconVerbasBaseLicPremio).AsObject.Count = 0 Then
                                    parMensagemAdvertencia = "Verba precisa conter um Fórmula com Incidências de Cálculo."
                                    Exit Function
                                End If
                            End If
                        End If

                        ' Reached when the verba exists and no rule above rejected it, including
                        ' the case where no base-verba load was needed.
                        ValidaVerba = True

                    End If
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Function

    ''' <summary>
    ''' Holds whichever verba was loaded last, by Carrega or ValidaVerba.
    ''' </summary>
    Public ReadOnly Property VerbaFolha() As clsContainer
        Get
            Return glfVerbaFolha
        End Get
    End Property

    ''' <summary>
    ''' Allows deletion only if the code is absent from three places, checked in order: history,
    ''' benefit generation, and effectiveness types. The first hit sets the message. If any query
    ''' fails, the result is False and parMensagem is left as it was.
    ''' </summary>
    Public Function VerificaIntegridadeExclusao(ByVal parcdFaixa As Short, ByRef parMensagem As String) As Boolean

        Dim lsql As String = ""

        Try
            Dim lcontConsulta As New clsContainer

            '-- HistoricoFaixaTempo
            lsql = "Select TOP 1 cdMatricula, sqContrato from HistoricoFaixaTempo where cdFaixa = " & parcdFaixa
            ' The message names the first matching registration number formatted with the "0-0"
            ' mask, plus its contract sequence.
            If lcontConsulta.LoadFromSQL(lsql, glbDatabaseEmpresaODBC) Then
                If lcontConsulta.Count > 0 Then
                    '+--------------------------------------------------------------------------------
                    '| Verifica se esta faixa não está sendo usada no tempo anterior
                    '+--------------------------------------------------------------------------------
                    parMensagem = "Exclusão não permitida. O código da Faixa de Tempo está informada no Tempo Anterior da Matrícula " &
                                   VB6Methods.Format6(lcontConsulta.FieldByName("cdMatricula").AsString, "0-0") & "/" & lcontConsulta.FieldByName("sqContrato").AsString & "."
                Else
                    lcontConsulta = Nothing
                    '+--------------------------------------------------------------------------------
                    '| Verifica se esta faixa não foi gerada a partir de um benefício
                    '+--------------------------------------------------------------------------------
                    lcontConsulta = New clsContainer
                    ' Second check, reached only when no history row was found.
                    lsql = "Select TOP 1 CD_FAIXA_TEMPO from MOVIMENTO_GERACAO_BENEFICIO where CD_FAIXA_TEMPO = " & parcdFaixa
                    If lcontConsulta.LoadFromSQL(lsql, glbDatabaseEmpresaODBC) Then
                        If lcontConsulta.Count > 0 Then
                            parMensagem = "Exclusão não Permitida, Existe Matrícula com Geração de Benefícios."
                        Else
                            lcontConsulta = Nothing
                            '+--------------------------------------------------------------------------------
                            '| Verifica se está Faixa está vinculada com o Tipo de Efetividade
                            '+--------------------------------------------------------------------------------
                            lcontConsulta = New clsContainer

                            ' Looks for an effectiveness type integrated with this code under
                            ' cdTipoIntegracao 5.
                            lsql = "Select top 1 cdIntegracao from TipoEfetividade"
                            lsql = lsql & " where cdTipoIntegracao = 5"
                            lsql = lsql & "   and cdIntegracao =" & parcdFaixa

                            If lcontConsulta.LoadFromSQL(lsql, glbDatabaseEmpresaODBC) Then
                                If lcontConsulta.Count > 0 Then
                                    parMensagem = "Exclusão não Permitida, Existe Tipo Efetividade com esta Faixa."
                                Else
                                    '+--------------------------------------------------------------------------------
                                    '| Passou por todos validadores acima, entao a exclusao esta liberada
                                    '+--------------------------------------------------------------------------------
                                    lcontConsulta = Nothing
                                    VerificaIntegridadeExclusao = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Shared release point for every branch, including the early failures.
            lcontConsulta = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the installment child container with FAIXA_TEMPO_PARCELA_ANUAL rows for this code.
    ''' It returns the query's success, so zero rows still counts as True.
    ''' </summary>
    Private Function zzzCarregaFaixasParcelamento(ByVal parCdFaixaTempo As Short) As Boolean

        Dim lsql As String = ""

        Try
            '+--------------------------------------------------------------------------------
            '| Faixas Tempo X Parcelas Pecunia e Abono Pecuniario
            '+--------------------------------------------------------------------------------
            zzzInicializaContainerFilho(NmconFaixasParcelamento)

            ' Ordering by SQ_FAIXA keeps the ranges in sequence order for the screen.
            lsql = "SELECT * FROM FAIXA_TEMPO_PARCELA_ANUAL WHERE CD_FAIXA = " & parCdFaixaTempo
            lsql = lsql & " ORDER BY SQ_FAIXA"

            zzzCarregaFaixasParcelamento = glfDados.Fields(NmconFaixasParcelamento).AsObject.LoadFromSQL(lsql, glbDatabaseEmpresaODBC)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the group child container with this code's FaixaTempoGrupoFXA rows.
    ''' </summary>
    Private Function zzzCarregaGrupos(ByVal parCdFaixaTempo As Short) As Boolean

        Dim lsql As String = ""

        Try
            '+--------------------------------------------------------------------------------
            '| Agrupamento de Tempos
            '+--------------------------------------------------------------------------------
            zzzInicializaContainerFilho(NmconGrupos)

            '* Aba Grupo de Faltas
            lsql = "SELECT " &
                   "FaixaTempoGrupoFXA.*, " &
                   "GRUPOFALTAAFAST.nmGrupo as dsGrupo " &
                   "FROM FaixaTempoGrupoFXA "
            ' The inner join supplies the group name as dsGrupo, so a row whose group is missing
            ' from GRUPOFALTAAFAST is not loaded.
            lsql = lsql & "INNER JOIN GRUPOFALTAAFAST ON GRUPOFALTAAFAST.cdGrupo = FaixaTempoGrupoFXA.cdGrupo "
            lsql = lsql & "WHERE FaixaTempoGrupoFXA.cdFaixa = " & parCdFaixaTempo
            lsql = lsql & " ORDER BY FaixaTempoGrupoFXA.cdGrupo"

            zzzCarregaGrupos = glfDados.Fields(NmconGrupos).AsObject.LoadFromSQL(lsql, glbDatabaseEmpresaODBC)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try
    End Function

    ''' <summary>
    ''' Has no Try of its own, so any exception reaches the caller's handler; with cdVerbaFaixa 0
    ''' the query simply returns no rows.
    ''' </summary>
    Private Function zzzCarregaInfoVerbaFolha() As Boolean

        Return glfVerbaFolha.LoadFromSQL("SELECT TOP 1 * FROM VERBA WHERE CDVERBA = " & glfDados.Fields("cdVerbaFaixa").AsInteger, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Fills the base-verba child with the verbas that add into the incidences used by a verba's
    ''' formula. A missing code falls back to cdVerbaFaixa.
    ''' </summary>
    Private Function zzzCarregaVerbasBaseLicPremio(Optional ByVal parcdVerba As Short = 0) As Boolean

        Dim lsql As String = ""

        Try
            zzzInicializaContainerFilho(NmconVerbasBaseLicPremio)

            '-- Verbas Informadas na Fórmula de calculo
            If parcdVerba = 0 Then
                ' A code of 0 from the caller means "use the record's own verba".
                parcdVerba = glfDados.Fields("cdVerbaFaixa").AsInteger
            End If

            ' With no verba at all, the child stays empty but has its columns and the call
            ' succeeds.
            If parcdVerba = 0 Then
                zzzCarregaVerbasBaseLicPremio = True
            Else
                ' The innermost part takes the verba's formula and its BASEFORMULA entries of type
                ' VI or VL, whose CdConteudo are incidence codes. It then keeps verbas linked to
                ' those incidences with INOPERACAO '+'.
                lsql = "SELECT "
                lsql = lsql & "    VerbasIncidentesFormula.cdVerba as cdVerba,"
                lsql = lsql & "    Verba.DsVerba                   as dsVerba "
                lsql = lsql & " FROM ("
                lsql = lsql & "   SELECT"
                lsql = lsql & "    VERBAINCIDENCIA.CDVERBA"
                lsql = lsql & "   FROM"
                lsql = lsql & "    ( SELECT"
                lsql = lsql & "    CDVERBA,CDINCIDENCIA"
                lsql = lsql & "      FROM"
                lsql = lsql & "    VERBAINCIDENCIA AS VERBAINCIDENCIA_TEMP"
                lsql = lsql & "      WHERE  VERBAINCIDENCIA_TEMP.INOPERACAO = '+' "
                lsql = lsql & "     ) AS VERBAINCIDENCIA"
                lsql = lsql & "   WHERE  CDINCIDENCIA IN ( SELECT"
                lsql = lsql & "           BASEFORMULA.CDCONTEUDO AS CDINCIDENCIA"
                lsql = lsql & "          FROM"
                lsql = lsql & "           VERBA"
                lsql = lsql & "           INNER JOIN ( SELECT"
                lsql = lsql & "             CDFORMULA, CdConteudo "
                lsql = lsql & "               FROM"
                lsql = lsql & "             BASEFORMULA AS BASEFORMULA_TEMP"
                lsql = lsql & "               WHERE  BASEFORMULA_TEMP.TPLANCAMENTO IN ( 'VI', 'VL' ) ) AS BASEFORMULA"
                lsql = lsql & "            ON BASEFORMULA.CDFORMULA = VERBA.CDFORMULA"
                lsql = lsql & "          WHERE  VERBA.CDVERBA = " & parcdVerba
                lsql = lsql & "          )"
                ' GROUP BY makes each verba appear once even if it feeds several incidences; the
                ' outer join adds its description.
                lsql = lsql & "   GROUP  BY CDVERBA "
                lsql = lsql & "      ) AS VerbasIncidentesFormula"
                lsql = lsql & "   INNER JOIN Verba on Verba.CdVerba = VerbasIncidentesFormula.cdVerba "
                lsql = lsql & " ORDER BY cdVerba     "

                ' After a successful load, the cursor is placed on the first row when any rows
                ' exist.
                If glfDados.Fields(NmconVerbasBaseLicPremio).AsObject.LoadFromSQL(lsql, glbDatabaseEmpresaODBC) Then
                    If Not glfDados.Fields(NmconVerbasBaseLicPremio).AsObject.EOF Then
                        glfDados.Fields(NmconVerbasBaseLicPremio).AsObject.MoveFirst()
                    End If
                    zzzCarregaVerbasBaseLicPremio = True
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the class-hour verba list from the comma-separated codes stored in DsVerbaHoraAula.
    ''' It returns True even when the field is blank, leaving an empty list.
    ''' </summary>
    Private Function zzzCarregaVerbasHorasAula() As Boolean

        Try
            zzzInicializaContainerFilho(NmconVerbasHorasAula)

            Dim contVerbasHorasAula As clsContainer

            ' aqui tem que ter o par(1 verba)=valor(1,23), ...
            If VB6Methods.Len6(glfDados.Fields("DsVerbaHoraAula").TrimString) > 0 Then

                ' The helper container exists only in this branch; for a blank field it stays
                ' Nothing.
                contVerbasHorasAula = New clsContainer
                ' Splits, for example, "120,45" into two rows whose cdVerba field holds 120 and
                ' 45.
                contVerbasHorasAula.SplitS("cdVerba", ",", glfDados.Fields("DsVerbaHoraAula").AsString)

                glfDados.Fields(NmconVerbasHorasAula).AsObject.LoadFromContainer(contVerbasHorasAula)
                ' The rows are sorted by cdVerba before the loop, and each one receives its
                ' description from Procuraverba with "D".
                glfDados.Fields(NmconVerbasHorasAula).AsObject.OrderBy("cdVerba")

                glfDados.Fields(NmconVerbasHorasAula).AsObject.MoveFirst()

                Do While Not glfDados.Fields(NmconVerbasHorasAula).AsObject.EOF
                    ' pega a "descricao" da verba de um combo aqui e associa.
                    glfDados.Fields(NmconVerbasHorasAula).AsObject("dsVerba").AsString = Procuraverba(glfDados.Fields(NmconVerbasHorasAula).AsObject("cdVerba").AsInteger, "D")

                    glfDados.Fields(NmconVerbasHorasAula).AsObject.MoveNext()
                Loop
            End If

            ' Reached after the loop or when the field was blank.
            zzzCarregaVerbasHorasAula = True
            contVerbasHorasAula = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try
    End Function

    ''' <summary>
    ''' Adds the Menu object field and the ActiveButton string field on first use, or clears them on
    ''' later loads, so the same names always exist.
    ''' </summary>
    Private Function zzzCriaCamposAdicionaisClasse() As Boolean

        Try

            With glfDados
                ' zzzGravaLog passes Menu to supLogAtualizacao, so this field must exist before
                ' Grava or Exclui.
                If Not .FieldExists("Menu") Then
                    .AddField("Menu", enuContainerDataType.Data_Object)
                Else
                    .Fields("Menu").AsObject = Nothing
                End If
                If Not .FieldExists("ActiveButton") Then
                    .AddField("ActiveButton", enuContainerDataType.Data_String)
                Else
                    .Fields("ActiveButton").AsString = ""
                End If
            End With

            zzzCriaCamposAdicionaisClasse = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Function

    ''' <summary>
    ''' Writes the whole glfDados row to FAIXATEMPO through clsContainerDB with cdFaixa as key,
    ''' copying every field of the current record.
    ''' </summary>
    Private Function zzzGravaFaixaTempo(ByRef parMensagemErro As String) As Boolean

        Dim lContainerDB As New clsContainerDB

        Try

            With lContainerDB

                ' The service and key must be set before Executar, which does the actual write.
                .InicializarDB("FAIXATEMPO", glbDatabaseEmpresaODBC)

                .CamposChave = "cdFaixa"

                .Servico = enumContainerDBServico.Atualizar
                .Data.LoadFromContainer(glfDados)
                If Not .Executar() Then
                    parMensagemErro = "Erro ao gravar na tabela FAIXATEMPO."
                Else
                    zzzGravaFaixaTempo = True
                End If
            End With

            lContainerDB = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Function

    ''' <summary>
    ''' Used for records already in history. It writes only DsVerbaHoraAula, nrMesesPrescricao and
    ''' nrMesesMovimentoContrato, and first propagates a change in prescription months.
    ''' </summary>
    Private Function zzzGravaFaixaTempoCampos(ByRef parMensagemErro As String) As Boolean

        Dim lstrSQL As String = ""
        Dim lcontConsulta As New clsContainer
        Dim lclsHistoricoTSApuracao As New clsHistoricoTSApuracao

        Try

            zzzGravaFaixaTempoCampos = False

            ' The list is built once and emptied on later saves, so the same column definitions
            ' are reused.
            If glfCamposAtualizar Is Nothing Then
                glfCamposAtualizar = New clsContainer
                glfCamposAtualizar.AddField("nmCampo", enuContainerDataType.Data_String)
                glfCamposAtualizar.AddField("vlCampo", enuContainerDataType.Data_String)
            Else
                glfCamposAtualizar.DeleteAll()
            End If

            ' Each Insert adds a row that the following two lines fill as a column name and its
            ' new value.
            glfCamposAtualizar.Insert()
            glfCamposAtualizar.Fields("nmcampo").AsString = "DsVerbaHoraAula"
            glfCamposAtualizar.Fields("vlCampo").AsString = glfDados.Fields("DsVerbaHoraAula").AsString

            glfCamposAtualizar.Insert()
            glfCamposAtualizar.Fields("nmcampo").AsString = "nrMesesPrescricao"
            glfCamposAtualizar.Fields("vlCampo").AsInteger = glfDados.Fields("nrMesesPrescricao").AsInteger

            glfCamposAtualizar.Insert()
            glfCamposAtualizar.Fields("nmcampo").AsString = "nrMesesMovimentoContrato"
            glfCamposAtualizar.Fields("vlCampo").AsInteger = glfDados.Fields("nrMesesMovimentoContrato").AsInteger

            'BUSCA VALOR NRMESESPRESCRICAO ANTES DA ALTERAÇÃO.
            Call lcontConsulta.LoadFromSQL("Select nrMesesPrescricao from FaixaTempo where cdFaixa = " & glfDados.Fields("cdFaixa").AsInteger, glbDatabaseEmpresaODBC)
            ' The stored value is read before the UPDATE below, so the comparison sees the old
            ' prescription months; reversing the order would hide the change.
            If glfDados.Fields("nrMesesPrescricao").AsInteger <> lcontConsulta.Fields("nrMesesPrescricao").AsInteger Then
                'ALTEROU DADOS AUMENTA COLUNA nrMesesPrescricao
                If Not lclsHistoricoTSApuracao.PrecreveLicencaPremio(glfDados.Fields("cdFaixa").AsInteger, glfDados.Fields("nrMesesPrescricao").AsInteger) Then
                    parMensagemErro = "Erro ao gravar na tabela HistoricoFaixaTempo."
                    Exit Function
                End If
            End If

            ' Builds "UPDATE FaixaTempo SET name = value, ..." from the list, with every value
            ' passed through funSQLAjustaString.
            lstrSQL = "UPDATE FaixaTempo SET "

            glfCamposAtualizar.MoveFirst()
            Do While Not glfCamposAtualizar.EOF
                lstrSQL = lstrSQL & glfCamposAtualizar.Fields("nmCampo").AsString & " = " & funSQLAjustaString(glfCamposAtualizar.Fields("vlcampo").AsString) & ", "
                glfCamposAtualizar.MoveNext()
            Loop

            ' Removes the trailing ", " left by the loop, adds a space, and then appends the WHERE
            ' on cdFaixa.
            lstrSQL = Left(lstrSQL, VB6Methods.Len6(lstrSQL) - 2) & Space(1)
            lstrSQL = lstrSQL & " WHERE cdFaixa = " & glfDados.Fields("cdFaixa").AsString

            ' A non-zero result from supCreateRecordset counts as success.
            zzzGravaFaixaTempoCampos = supCreateRecordset(lstrSQL, , , glbDatabaseEmpresaODBC) <> 0

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Function

    ''' <summary>
    ''' Replaces all group rows for this code: it deletes the existing rows, then writes the
    ''' in-memory rows with ATUALIZA_OU_INCLUI.
    ''' </summary>
    Private Function zzzGravaGrupos(ByRef parMensagemErro As String) As Boolean

        Dim lcontainerDB As New clsContainerDB

        Try

            ' The delete runs even when the in-memory list is empty, so clearing the list on
            ' screen removes every group in the database.
            If (Not supCreateRecordset("DELETE FROM FaixaTempoGrupoFXA WHERE cdFaixa = " &
                                  glfDados.Fields("cdFaixa").AsString,
                                  , , glbDatabaseEmpresaODBC)) = 0 Then

                ' With no groups, only the delete is performed and the save still succeeds.
                If glfDados.Fields(NmconGrupos).AsObject.Count > 0 Then
                    lcontainerDB.InicializarDB("FaixaTempoGrupoFXA", glbDatabaseEmpresaODBC)
                    lcontainerDB.Servico = enumContainerDBServico.ATUALIZA_OU_INCLUI
                    lcontainerDB.Data.LoadFromContainer(glfDados.Fields(NmconGrupos).AsObject)
                    If Not lcontainerDB.Executar() Then
                        parMensagemErro = "Erro na gravação da tabela FaixaTempoGrupoFXA."
                        Exit Function
                    End If
                End If

                ' Set only when the delete check passed and any write of the groups succeeded.
                zzzGravaGrupos = True
            End If

            lcontainerDB = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Function

    ''' <summary>
    ''' Rewrites the annual installment rows the same way the groups are rewritten. New rows are
    ''' written only when InPagamentoPecunia is non-zero.
    ''' </summary>
    Private Function zzzGravaInfoPecunia(ByRef parMensagemErro As String) As Boolean

        Dim lcontainerDB As New clsContainerDB

        Try

            ' The delete happens before the pecunia flag is checked, so turning pecunia off
            ' removes the saved installments.
            If (Not supCreateRecordset("DELETE FROM FAIXA_TEMPO_PARCELA_ANUAL WHERE CD_FAIXA = " &
                                  glfDados.Fields("cdFaixa").AsString,
                                  , , glbDatabaseEmpresaODBC)) = 0 Then

                If glfDados.Fields("InPagamentoPecunia").AsInteger <> 0 AndAlso
                    glfDados.Fields(NmconFaixasParcelamento).AsObject.Count > 0 Then

                    lcontainerDB.InicializarDB("FAIXA_TEMPO_PARCELA_ANUAL", glbDatabaseEmpresaODBC)
                    ' PKID is marked as a memory field before the rows are copied in and the
                    ' service is chosen.
                    lcontainerDB.Data.Fields("PKID").MemoryField = True
                    lcontainerDB.Data.LoadFromContainer(glfDados.Fields(NmconFaixasParcelamento).AsObject)
                    lcontainerDB.Servico = enumContainerDBServico.ATUALIZA_OU_INCLUI

                    If Not lcontainerDB.Executar() Then
                        parMensagemErro = "Erro ao gravar na tabela FAIXA_TEMPO_PARCELA_ANUAL."
                        Exit Function
                    End If

                End If

                zzzGravaInfoPecunia = True
            End If

            lcontainerDB = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Function

    ''' <summary>
    ''' Records the operation through supLogAtualizacao using the Menu object. The text looks like
    ''' "ALT FAIXATEMPO - CdFaixaTempo:7".
    ''' </summary>
    Private Function zzzGravaLog(ByVal parOperacao As String, ByRef parMensagemErro As String) As Boolean

        Try

            If Not supLogAtualizacao(glfDados.Fields("Menu").AsObject, UCase(parOperacao) & " FAIXATEMPO - CdFaixaTempo:" & glfDados.Fields("cdFaixa").AsString) Then
                parMensagemErro = "Erro na Gravação do Log"

            Else
                zzzGravaLog = True

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Function

    ''' <summary>
    ''' Ensures glfDados has an object field with this name holding a fresh, empty clsContainer,
    ''' discarding any previous child.
    ''' </summary>
    Private Sub zzzInicializaContainerFilho(ByVal parNmContainer As String)
        Try

            With glfDados

                If Not .FieldExists(parNmContainer) Then
                    .AddField(parNmContainer, enuContainerDataType.Data_Object)
                Else
                    .Fields(parNmContainer).AsObject = Nothing
                End If

                ' A new container is assigned even when the field already existed, so earlier rows
                ' are released.
                .Fields(parNmContainer).AsObject = New clsContainer

                ' The two verba lists get cdVerba and dsVerba columns up front, so an empty list
                ' still has the columns that zzzPreparaGravacao and the loaders use.
                If parNmContainer = NmconVerbasHorasAula Or parNmContainer = NmconVerbasBaseLicPremio Then
                    .Fields(parNmContainer).AsObject = New clsContainer
                    .Fields(parNmContainer).AsObject.AddField("cdVerba", enuContainerDataType.Data_Integer)
                    .Fields(parNmContainer).AsObject.AddField("dsVerba", enuContainerDataType.Data_String)

                End If

            End With

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the in-memory class-hour list back into DsVerbaHoraAula before saving; this is the
    ''' reverse of zzzCarregaVerbasHorasAula.
    ''' </summary>
    Private Function zzzPreparaGravacao() As Boolean

        zzzPreparaGravacao = False

        Try

            With glfDados

                ' U D A Pecunia -> DsVerbaHoraAula
                .Fields("DsVerbaHoraAula").AsString = ""


                ' Susbstituir a lista de verbas para uma string gravada no BD
                If .Fields("InPagamentoPecunia").AsInteger <> 0 AndAlso
                    .Fields(NmconVerbasHorasAula).AsObject.Count > 0 Then

                    ' Joins the cdVerba values with commas, for example rows 45 and 120 become
                    ' "45,120". Without pecunia or with an empty list, the field stays "".
                    .Fields("DsVerbaHoraAula").AsString = Trim(.Fields(NmconVerbasHorasAula).AsObject("cdVerba").Join(","))
                End If

            End With

            zzzPreparaGravacao = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_ICONHAND)
        End Try

    End Function

    ''' <summary>
    ''' Lists fault or absence items that appear in more than one group of the same code and shows
    ''' them in one warning box. It changes no data and exits quietly if the query fails.
    ''' </summary>
    Public Sub VerificaItensRepetidosFaixaTempoOuGrupo(ByVal parcdFaixa As Integer, ByVal parcdGrupo As Integer)
        ' Keeps the rows whose item code and type occur in another group of the same faixa.
        Dim lsql As String = "SELECT DISTINCT TS.cdFaixa, TSC.dsFaixa, TS.cdGrupo, GI.cdItem, GI.tpItem"
        Dim lcontainer As New clsContainer
        Dim lstrMSG As String = ""
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim tp As Short = 0

        lsql = lsql & "  FROM FaixaTempoGrupoFXA TS, FaixaTempo TSC, GrupoFaltaAfastItem GI"
        lsql = lsql & " WHERE TS.cdFaixa = TSC.cdFaixa"
        lsql = lsql & "   AND GI.CdGrupo = TS.cdGrupo"
        lsql = lsql & "   AND EXISTS (SELECT TS2.cdFaixa, TSC2.dsFaixa, TS2.cdGrupo, GI2.cdItem, GI2.tpItem"
        lsql = lsql & "                 FROM FaixaTempoGrupoFXA TS2, FaixaTempo TSC2, GrupoFaltaAfastItem GI2"
        lsql = lsql & "                WHERE TS2.cdFaixa = TSC2.cdFaixa"
        lsql = lsql & "                  AND GI2.CdGrupo = TS2.cdGrupo"
        lsql = lsql & "                  AND GI.cdItem = GI2.cdItem"
        lsql = lsql & "                  AND GI.tpItem = GI2.tpItem"
        lsql = lsql & "                  AND TS.cdFaixa = TS2.cdFaixa"
        lsql = lsql & "                  AND TS.cdGrupo <> TS2.cdGrupo)"

        ' An Integer compared with Nothing is compared with 0, so a zero argument adds no filter;
        ' Grava passes the faixa code and 0 for the group.
        If parcdFaixa <> Nothing Then
            lsql = lsql & " AND TS.cdFaixa = " & parcdFaixa
        End If

        ' With a group code, only faixas that contain that group are checked.
        If parcdGrupo <> Nothing Then
            lsql = lsql & " AND TS.cdFaixa IN (SELECT cdFaixa FROM FaixaTempoGrupoFXA WHERE CdGrupo = " & parcdGrupo & ")"
        End If

        ' This order puts all groups of one item of one faixa on consecutive rows, which the
        ' nested loop below depends on.
        lsql = lsql & " ORDER BY TS.cdFaixa, GI.cdItem, GI.tpItem, TS.cdGrupo"

        If Not lcontainer.LoadFromSQL(lsql, glbDatabaseEmpresaODBC) Then Exit Sub

        ' The outer loop starts a heading whenever cdFaixa changes; the inner loop consumes the
        ' rows of one item and type.
        While Not lcontainer.EOF
            If Not i = lcontainer.Fields("cdFaixa").AsInteger Then
                i = lcontainer.Fields("cdFaixa").AsInteger
                If lstrMSG = "" Then lstrMSG = lstrMSG & "Foram encontrados conflitos nos grupos do Tempo de Serviço: " & vbCrLf
                lstrMSG = lstrMSG & "Código " & i & " - " & lcontainer.Fields("dsFaixa").AsString & ":" & vbCrLf
            End If
            k = lcontainer.Fields("cdItem").AsInteger
            tp = lcontainer.Fields("tpItem").AsInteger
            lstrMSG = lstrMSG & "    O código de " & If(tp = 1, "Falta ", "Afastamento ") & lcontainer.Fields("cdItem").AsInteger & " está presente nos grupos: "
            j = 0
            While Not lcontainer.EOF
                ' Example: faixa 3 with Falta 10 in groups 2 and 5 adds the line "O código de
                ' Falta 10 está presente nos grupos: 2, 5".
                If k = lcontainer.Fields("cdItem").AsInteger And tp = lcontainer.Fields("tpItem").AsInteger And i = lcontainer.Fields("cdFaixa").AsInteger Then
                    If j <> 0 Then
                        lstrMSG = lstrMSG & ", "
                    End If
                    ' j holds the last group written, and a comma is placed before every group
                    ' after the first.
                    j = lcontainer.Fields("cdGrupo").AsInteger
                    lstrMSG = lstrMSG & j
                    lcontainer.MoveNext()
                Else
                    Exit While
                End If
            End While
            lstrMSG = lstrMSG & vbCrLf
        End While

        lcontainer = Nothing

        ' The box appears only when at least one conflict was found.
        If lstrMSG <> "" Then
            supSMsgBox(lstrMSG, MB_EXCLAMATION)
        End If
    End Sub

    ''' <summary>
    ''' Child container of verbas that feed the incidences of the record's formula, filled by
    ''' zzzCarregaVerbasBaseLicPremio.
    ''' </summary>
    Public ReadOnly Property NmconVerbasBaseLicPremio() As String
        Get
            Return "conVerbasBaseLicPremio"  ' essa verba, através da fórmula, trará qt horas de afastamento que gera a contagem do número de meses do tempo de serviço.
        End Get
    End Property

End Class
