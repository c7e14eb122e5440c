' Stores and reads the people assigned to fifteen role columns of one MovimentoPessoa row, keyed
' by managing unit code and sequence number, as a collection of PPAPessoa objects pairing a person
' code with a role. ObterListaPessoas turns the row into one PPAPessoa per role column that holds
' a positive code. Adicionar and Atualizar go the other way: they look up each role in the
' collection through ObterPessoaLista and write 0 where a role is absent. Adicionar always issues
' an INSERT and Atualizar an UPDATE on the same key, so whether the row exists, as ExisteMovimento
' reports, decides which one fits. Every statement is built by concatenating numeric values and
' run through the supConsultaSQL, supExisteSQL or supExecutaSQL helper with 512 and the caller's
' database.
Imports VBLibrary
Imports SULibrary.modSUSQL

Imports GARMETIX.Financeira.Dominio

''' <summary>
''' The column-to-role pairing appears three times, in ObterListaPessoas, Adicionar and Atualizar,
''' and must be kept identical in all three so that a written collection reads back with the same
''' roles.
''' </summary>
Public Class MovimentoPessoaDAO
    Implements IMovimentoPessoaDAO

    ''' <summary>
    ''' The class holds no fields, so disposing only suppresses finalization and releases nothing
    ''' else.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Only builds an in-memory PPAPessoa from a code and a role; no database work happens here.
    ''' </summary>
    Private Function InserirPessoa(ByVal parcdPessoa As Int32, ByVal parTipoIdentificadorPessoa As TipoIdentificadorPessoaEnum) As Dominio.PPAPessoa
        Dim pessoa As New PPAPessoa With {.cdPessoa = parcdPessoa,
            .tipoIdentificadorPessoa = parTipoIdentificadorPessoa}

        Return pessoa
    End Function

    ''' <summary>
    ''' Returns the role list of the row matching the unit and sequence; the list is empty when the
    ''' query fails, when no row exists or when every role column is zero or negative, and callers
    ''' cannot tell these cases apart.
    ''' </summary>
    Public Function ObterListaPessoas(ByVal parcdUnidadeGestora As Short,
                                      ByVal parnrSequencia As Int32,
                                      ByVal parDataBaseMovto As DAODatabase) As ICollection(Of Dominio.PPAPessoa) Implements IMovimentoPessoaDAO.ObterListaPessoas
        Dim lista As New List(Of PPAPessoa)
        Dim tabela As DAORecordset = Nothing
        ' The key values are numeric parameters appended as text, so the statement becomes for
        ' example WHERE cdUnidadeGestora = 3 AND nrSequencia = 120.
        If Not supConsultaSQL(" SELECT * FROM MovimentoPessoa" &
                                 " WHERE cdUnidadeGestora = " & parcdUnidadeGestora &
                                 "   AND nrSequencia = " & parnrSequencia,
                              512, parDataBaseMovto, tabela) Then
            Return lista
        End If


        ' Only the current first row is read; EOF here means no row matched the key, and the empty
        ' list is returned.
        If Not tabela.EOF Then

            ' Each role is added only when its column is above zero, which skips the 0 that
            ' Adicionar and Atualizar write for an absent role. For a row with
            ' cdOrdenadorPrincipal 0 and cdTesoureiro 37, the list holds a single PPAPessoa with
            ' code 37 and CTASNBMTesoureiroPortaria. The list order follows this column order.
            If tabela.Fields.Item("cdOrdenadorPrincipal").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdOrdenadorPrincipal").Value, TipoIdentificadorPessoaEnum.CTASNBMOrdenadorprincipalLiquidacao))
            End If
            If tabela.Fields.Item("cdOrdenadorSecundario").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdOrdenadorSecundario").Value, TipoIdentificadorPessoaEnum.CTASNBMOrdenadorSecundarioLiquidante))
            End If
            If tabela.Fields.Item("cdRespLiqPrincipal").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdRespLiqPrincipal").Value, TipoIdentificadorPessoaEnum.CTASNBMResponsavelporLiquidarprincipal))
            End If
            If tabela.Fields.Item("cdRespLiqSecundario").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdRespLiqSecundario").Value, TipoIdentificadorPessoaEnum.CTASNBMResponsavelporLiquidarSecundario))
            End If
            If tabela.Fields.Item("cdRespPagPrincipal").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdRespPagPrincipal").Value, TipoIdentificadorPessoaEnum.CTASNBMResponsavelporPagarPrincipal))
            End If
            If tabela.Fields.Item("cdRespPagSecundario").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdRespPagSecundario").Value, TipoIdentificadorPessoaEnum.CTASNBMResponsavelporPagarSecundario))
            End If
            If tabela.Fields.Item("cdContadorPrincipal").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdContadorPrincipal").Value, TipoIdentificadorPessoaEnum.CTASNBMContadorPrincipal))
            End If
            If tabela.Fields.Item("cdContadorSecundario").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdContadorSecundario").Value, TipoIdentificadorPessoaEnum.CTASNBMContadorSecundario))
            End If
            If tabela.Fields.Item("cdControleInternoPrincipal").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdControleInternoPrincipal").Value, TipoIdentificadorPessoaEnum.CTASNBMControleInternoprincipal))
            End If
            If tabela.Fields.Item("cdControleInternoSecundario").Value > 0 Then
                ' This column pairs with SIGTBMControleInternoSecundarioPorUG rather than a
                ' CTASNBM value; Adicionar and Atualizar use the same value for it, so a round
                ' trip keeps the role.
                lista.Add(InserirPessoa(tabela.Fields.Item("cdControleInternoSecundario").Value, TipoIdentificadorPessoaEnum.SIGTBMControleInternoSecundarioPorUG))
            End If
            ' cdPrefeito pairs with CTASNBMorgaoSuperior here and in both writing methods.
            If tabela.Fields.Item("cdPrefeito").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdPrefeito").Value, TipoIdentificadorPessoaEnum.CTASNBMorgaoSuperior))
            End If
            If tabela.Fields.Item("cdTesoureiro").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdTesoureiro").Value, TipoIdentificadorPessoaEnum.CTASNBMTesoureiroPortaria))
            End If
            If tabela.Fields.Item("cdRespElaboracao").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdRespElaboracao").Value, TipoIdentificadorPessoaEnum.CTASNBMRespElaboracao))
            End If
            If tabela.Fields.Item("cdRespSetorContabil").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdRespSetorContabil").Value, TipoIdentificadorPessoaEnum.CTASNBMRespSetorContabil))
            End If
            If tabela.Fields.Item("cdEmissorDocumento").Value > 0 Then
                lista.Add(InserirPessoa(tabela.Fields.Item("cdEmissorDocumento").Value, TipoIdentificadorPessoaEnum.CTASNBMEmissor))
            End If
        End If

        Return lista
    End Function


    ''' <summary>
    ''' Scans the collection linearly and returns the code of the first person with the requested
    ''' role. If two entries share a role, only the first is stored. If the role is absent, 0 comes
    ''' back, and ObterListaPessoas later skips that 0 as an empty role. For Each over a collection
    ''' that is Nothing throws, so callers must pass a collection, even an empty one.
    ''' </summary>
    Private Function ObterPessoaLista(ByVal parListaPessoas As ICollection(Of PPAPessoa), ByVal parTipoIdentificadorPessoa As TipoIdentificadorPessoaEnum) As Int32
        For Each pessoa As PPAPessoa In parListaPessoas
            If pessoa.tipoIdentificadorPessoa = parTipoIdentificadorPessoa Then
                Return pessoa.cdPessoa
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Uses SELECT TOP 1 1 so the check reads at most one row. The caller gets whatever
    ''' supExisteSQL reports for the key.
    ''' </summary>
    Public Function ExisteMovimento(ByVal parcdUnidadeGestora As Short,
                                    ByVal parnrSequencia As Int32,
                                    ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoPessoaDAO.ExisteMovimento

        Return supExisteSQL(" SELECT TOP 1 1 FROM MovimentoPessoa" &
                               " WHERE cdUnidadeGestora = " & parcdUnidadeGestora &
                               "   AND nrSequencia = " & parnrSequencia,
                            512, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Inserts a new row for the key with all fifteen role columns filled. A role missing from the
    ''' collection is written as 0, so an empty collection yields a row of zeros that
    ''' ObterListaPessoas reads back as an empty list.
    ''' </summary>
    Public Function Adicionar(ByVal parcdUnidadeGestora As Short,
                              ByVal parnrSequencia As Int32,
                              ByVal parListaPessoas As ICollection(Of PPAPessoa),
                              ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoPessoaDAO.Adicionar

        ' The column list and the VALUES list are paired by position. For example,
        ' CTASNBMContadorPrincipal with code 15 lands in cdContadorPrincipal only because both are
        ' seventh among the role entries, so reordering one list without the other shifts every
        ' later role.
        Return supExecutaSQL("INSERT INTO MovimentoPessoa" &
                             "(" &
                             "  cdUnidadeGestora" &
                             ", nrSequencia" &
                             ", cdOrdenadorPrincipal" &
                             ", cdOrdenadorSecundario" &
                             ", cdRespLiqPrincipal" &
                             ", cdRespLiqSecundario" &
                             ", cdRespPagPrincipal" &
                             ", cdRespPagSecundario" &
                             ", cdContadorPrincipal" &
                             ", cdContadorSecundario" &
                             ", cdControleInternoPrincipal" &
                             ", cdControleInternoSecundario" &
                             ", cdPrefeito" &
                             ", cdTesoureiro" &
                             ", cdRespElaboracao" &
                             ", cdRespSetorContabil" &
                             ", cdEmissorDocumento" &
                             ") VALUES (" &
                             "  " & parcdUnidadeGestora &
                             ", " & parnrSequencia &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMOrdenadorprincipalLiquidacao) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMOrdenadorSecundarioLiquidante) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMResponsavelporLiquidarprincipal) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMResponsavelporLiquidarSecundario) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMResponsavelporPagarPrincipal) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMResponsavelporPagarSecundario) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMContadorPrincipal) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMContadorSecundario) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMControleInternoprincipal) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.SIGTBMControleInternoSecundarioPorUG) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMorgaoSuperior) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMTesoureiroPortaria) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMRespElaboracao) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMRespSetorContabil) &
                             ", " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMEmissor) &
                             ")", 512, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Rewrites every role column of the matching row from the collection, not only the roles
    ''' present. A collection holding just the treasurer sets the other fourteen columns to 0. The
    ''' key columns stay as they are and serve only in the WHERE clause.
    ''' </summary>
    Public Function Atualizar(ByVal parcdUnidadeGestora As Short,
                              ByVal parnrSequencia As Int32,
                              ByVal parListaPessoas As ICollection(Of PPAPessoa),
                              ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoPessoaDAO.Atualizar

        ' Each assignment takes its value from ObterPessoaLista with the same role used for that
        ' column in Adicionar and ObterListaPessoas. The statement and 512 go to supExecutaSQL,
        ' whose result is returned unchanged.
        Return supExecutaSQL("UPDATE MovimentoPessoa" &
                             "  SET " &
                             "  cdOrdenadorPrincipal  = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMOrdenadorprincipalLiquidacao) &
                             ", cdOrdenadorSecundario = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMOrdenadorSecundarioLiquidante) &
                             ", cdRespLiqPrincipal    = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMResponsavelporLiquidarprincipal) &
                             ", cdRespLiqSecundario   = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMResponsavelporLiquidarSecundario) &
                             ", cdRespPagPrincipal    = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMResponsavelporPagarPrincipal) &
                             ", cdRespPagSecundario   = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMResponsavelporPagarSecundario) &
                             ", cdContadorPrincipal   = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMContadorPrincipal) &
                             ", cdContadorSecundario  = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMContadorSecundario) &
                             ", cdControleInternoPrincipal  = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMControleInternoprincipal) &
                             ", cdControleInternoSecundario = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.SIGTBMControleInternoSecundarioPorUG) &
                             ", cdPrefeito = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMorgaoSuperior) &
                             ", cdTesoureiro = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMTesoureiroPortaria) &
                             ", cdRespElaboracao = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMRespElaboracao) &
                             ", cdRespSetorContabil = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMRespSetorContabil) &
                             ", cdEmissorDocumento = " & ObterPessoaLista(parListaPessoas, TipoIdentificadorPessoaEnum.CTASNBMEmissor) &
                             " WHERE cdUnidadeGestora = " & parcdUnidadeGestora &
                             "   AND nrSequencia = " & parnrSequencia, 512, parDataBaseMovto)
    End Function

End Class
