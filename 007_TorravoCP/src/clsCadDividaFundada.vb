' Maintains PPADividaFundada debt records for a group of UGs: it loads a record by code, group and
' validity date, validates it, saves or deletes it, and keeps a matching RelLRFDividaConsol row in
' step. A single clsContainerDB holds the current record. carregaDivida fills it and captures the
' previous type and account. funGravaDivida then validates, upserts, removes the old consolidated
' row on edits and writes the new one, inside a transaction the caller must already have open.
' Other helpers count paid and outstanding installments by walking movement tables in the current
' and per-year databases, and check for movements or a prior-year balance before a deletion.
' Several lookups, such as verificaCodigoDivida and funSaldoDivida, overwrite fields of that
' shared record, so the order in which they are called relative to editing matters.
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class clsCadDividaFundada
    Implements IDisposable
    ''' <summary>
    ''' Container bound to PPADividaFundada that holds the one debt record being worked on. Loads,
    ''' validations, saves and deletes all read or write its current row, so any method that clears
    ''' or refills Data changes what every other method sees.
    ''' </summary>
    Private glfServicoDB As New clsContainerDB
    ''' <summary>
    ''' Starts True and stays True until carregaDivida finds an existing row. funGravaDivida sets it
    ''' back to True after each successful save, so editing a record again needs a fresh
    ''' carregaDivida first.
    ''' </summary>
    Private glfInclusao As Boolean = True
    ''' <summary>
    ''' Set by verificaCodigoDivida to whether its last per-UG lookup returned a row.
    ''' </summary>
    Private glbExisteDivida As Boolean
    ''' <summary>
    ''' Previous non-current account, captured by carregaDivida. On an edit, funGravaDivida deletes
    ''' the consolidated row keyed by these old values even if the user has since changed the
    ''' account or type.
    ''' </summary>
    Private glfContaNaoCirculanteAnterior As Integer
    Private glfTipoDividaAnterior As Integer
    ''' <summary>
    ''' Holds 1 when the loaded type is not mobiliária and 3 when it is. It is passed to
    ''' funGravaExcluiDividaRF on edit and delete.
    ''' </summary>
    Private glfIdTipoRFAnterior As Integer
    ''' <summary>
    ''' Group object used by funSaldoDivida; other methods declare a local variable with this same
    ''' name, which hides this field inside them.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    ''' <summary>
    ''' When True, funValidaValorDividaContratada lets the contracted value fall below the
    ''' prior-year contract balance. It defaults to False and is only set through the write-only
    ''' property below.
    ''' </summary>
    Private glfPermiteSaldoContratoMaiorDivida As Boolean = False
#Region "Propriedades"
    ''' <summary>
    ''' Gives callers the record container they fill before calling the validation, save, count and
    ''' balance methods, and read after a load.
    ''' </summary>
    Public ReadOnly Property Dados As clsContainer
        Get
            Dados = glfServicoDB.Data
        End Get
    End Property
    ''' <summary>
    ''' Lets a caller force insert or edit mode, but carregaDivida and funGravaDivida overwrite this
    ''' value on their own.
    ''' </summary>
    Public Property EhInclusao() As Boolean
        Get
            EhInclusao = glfInclusao
        End Get
        Set(ByVal Value As Boolean)
            glfInclusao = Value
        End Set
    End Property

    Public WriteOnly Property PermiteSaldoContratoMaiorDivida() As Boolean
        Set(ByVal value As Boolean)
            glfPermiteSaldoContratoMaiorDivida = value
        End Set
    End Property
#End Region

#Region "METODOS"
    ''' <summary>
    ''' Returns True when no other debt with code parNrDivida is active for any UG mapped to group
    ''' parGrupo. For each UG in the group it asks whether a debt with that code exists in any group
    ''' containing that UG, at the latest vigência up to glbDtMovimento or at exactly parDtVigencia.
    ''' It stops and shows a message at the first hit.
    ''' </summary>
    Public Function verificaCodigoDivida(ByVal parNrDivida As Integer, ByVal parUG As Integer, Optional ByVal parGrupo As Integer = 0, Optional ByVal parDtVigencia As Date = #12/30/1899#) As Boolean
        Dim SQL As String
        Dim rst As DAORecordset

        ' False covers both outcomes that end early: the UG list query failing, and a duplicate
        ' being found.
        verificaCodigoDivida = False
        SQL = "SELECT *"
        SQL = SQL & " FROM DATAVIEW_GRUPO_UG_MAP GUP"
        SQL = SQL & " WHERE GUP.cdGrupoUnidadeGestora = " & parGrupo
        ' Lists every UG mapped to the group. With parGrupo left at its default of 0, the list
        ' comes from group 0.
        If Not supCreateRecordset(SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, glbPlataforma, rst) Then
            Exit Function
        End If
        ' Loops once per UG. The inner query joins through the mapping view, so a debt registered
        ' in any other group that shares this UG also counts.
        Do While Not rst.EOF
            SQL = "SELECT  top 1 1"
            SQL = SQL & " FROM   PPADividaFundada DF"
            SQL = SQL + " INNER JOIN " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".dbo.DATAVIEW_GRUPO_UG_MAP GUP "
            SQL = SQL & "    ON (GUP.cdGrupoUnidadeGestora= DF.cdGrupoUnidadeGestora)"
            SQL = SQL & " WHERE GUP.cdUnidadeGestora = " & rst("cdUnidadeGestora").Value
            SQL = SQL & "  AND DF.cdDividaFundada = " & parNrDivida
            ' The default date means "no vigência given". In that case only the version with the
            ' greatest dtVigencia not after glbDtMovimento is compared; otherwise the exact date
            ' is required.
            If parDtVigencia <= #12/30/1899# Then
                SQL = SQL & "  AND DF.dtVigencia = (Select MAX(dtVigencia) "
                SQL = SQL & "                         FROM PPADividaFundada  PDF "
                SQL = SQL & "                        WHERE PDF.cdGrupoUnidadeGestora = DF.cdGrupoUnidadeGestora "
                SQL = SQL & "                          AND PDF.cdDividaFundada = DF.cdDividaFundada "
                SQL = SQL & "                       AND PDF.dtVigencia <= " & funSQLAjustaData(glbDtMovimento) & " )"
            Else
                SQL = SQL & "  AND dtVigencia = " & funSQLAjustaData(parDtVigencia)
            End If
            ' The shared record is cleared and refilled with the query result, so this check
            ' replaces whatever debt was loaded before. Callers must fill or reload the record
            ' afterwards.
            glfServicoDB.Data.DeleteAll()
            CarregaSQL_PA(SQL, glfServicoDB.Data, False)

            ' The query selects top 1, so Count is either 0 or 1, and 1 means a matching debt
            ' exists.
            glbExisteDivida = (glfServicoDB.Data.Count = 1)
            If glbExisteDivida Then
                supSMsgBox("Código da dívida fundada '" & CStr(parNrDivida) & "' já está cadastrado para o grupo de UG '" & glfServicoDB.Data.FieldByName("cdUgCriacao").asInteger & "'.", vbInformation)
                Exit Function
            End If
            rst.MoveNext()
        Loop

        verificaCodigoDivida = True
    End Function

    ''' <summary>
    ''' Loads the debt with this code into the shared record. By default the group is any group that
    ''' contains parUG; if parGrupo is given, that group is used instead. The version read is the
    ''' latest vigência up to glbDtMovimento unless parDtVigencia is given. The result decides
    ''' insert versus edit mode and records the old values that funGravaDivida needs.
    ''' </summary>
    Public Sub carregaDivida(ByVal parNrDivida As Integer, ByVal parUG As Integer, Optional ByVal parGrupo As String = "", Optional ByVal parDtVigencia As Date = #12/30/1899#)
        Dim SQL As String


        SQL = "          Select * from " & glbPrefixoPPA & "PPA.dbo.PPADividaFundada DF "
        SQL = SQL + " where cdDividaFundada = " & parNrDivida     'sem filtrar por UG, pq num grupo, pode existir nas duas ugs, esta dividafundada ATENCAO CUIDADO
        ' parGrupo is a string: an empty value means "any group of parUG", and any other value is
        ' converted with Val, so "abc" becomes group 0.
        If parGrupo = "" Then
            SQL = SQL + " and cdGrupoUnidadeGestora in(Select cdGrupoUnidadeGestora "
            SQL = SQL + "                              from DATAVIEW_GRUPO_UG_MAP "
            SQL = SQL + "                              where cdUnidadeGestora = " & parUG & ")"
        Else
            SQL = SQL + " and cdGrupoUnidadeGestora = " & Val(parGrupo)
        End If

        ' Same vigência rule as verificaCodigoDivida: with the default date, the newest version
        ' dated on or before glbDtMovimento is chosen.
        If parDtVigencia <= #12/30/1899# Then
            SQL = SQL + "  AND DF.dtVigencia = (Select MAX(dtVigencia) "
            SQL = SQL + "                         FROM " & glbPrefixoPPA & "PPA.dbo.PPADividaFundada  PDF "
            SQL = SQL + "                        WHERE PDF.cdGrupoUnidadeGestora = DF.cdGrupoUnidadeGestora "
            SQL = SQL + "                          AND PDF.cdDividaFundada = DF.cdDividaFundada "
            SQL = SQL + "                          AND PDF.dtVigencia <= " & funSQLAjustaData(glbDtMovimento) & " )"
        Else
            SQL = SQL + " AND dtVigencia =  " & funSQLAjustaData(parDtVigencia)
        End If

        glfServicoDB.Data.DeleteAll()
        CarregaSQL_Mvto(SQL, glfServicoDB.Data, False)
        ' No row switches the class to insert mode; a found row switches it to edit mode and
        ' triggers the capture of the old values below.
        glfInclusao = (glfServicoDB.Data.Count = 0)
        If Not glfInclusao Then

            ' These old values key the RelLRFDividaConsol row that funGravaDivida deletes on edit,
            ' so they must be read before the user changes the record.
            glfContaNaoCirculanteAnterior = glfServicoDB.Data.FieldByName("cdContaContabilPassivoNaoCirculante").asInteger
            glfTipoDividaAnterior = glfServicoDB.Data.FieldByName("idTipoDivida").asInteger
            If glfServicoDB.Data.FieldByName("idTipoDivida").asInteger <> enumTipoDivida.enuTipoDivida_DividaMobiliaria Then
                glfIdTipoRFAnterior = 1
            Else
                glfIdTipoRFAnterior = 3
            End If
        End If

    End Sub

    ''' <summary>
    ''' Binds the container to PPADividaFundada with UG-type parameters and opens the LOA database
    ''' that Class_Terminate_VB6 later closes.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Call glfServicoDB.Inicializar("PPADividaFundada", enuBancoFinanceira.LOA, TipoParametro.TipoUG)
        ' Upsert and delete match on code, group and vigência together, so one code can have one
        ' row per group per validity date.
        glfServicoDB.CamposChave = "cdDividaFundada,cdGrupoUnidadeGestora,dtVigencia"
        glfServicoDB.PermiteCamposNulos = True
        funAbreBancoDadosSQL_LOA(2013, 0)

    End Sub

    ''' <summary>
    ''' Returns a comma-separated list of cdContaContabil values from the AS62 plan group, using
    ''' 31/12 of the current exercise. If nothing is found it returns "0", so the caller still
    ''' receives a one-item list. CDate on "31/12/yyyy" depends on the current culture reading the
    ''' day first.
    ''' </summary>
    Public Function funWhereContaPassivoNaoCirculante(ByVal parCdUG As String) As String
        Dim rstPassivoNC As New clsContainer
        subBuscaPlanoVariosGrupos(Array6(enuCodigoGruposAssuntoPlano.AS62_G_DividaFundadaInterna), CDate("31/12/" & glbExercicio), parCdUG, False, rstPassivoNC)
        If rstPassivoNC.Count > 0 Then
            funWhereContaPassivoNaoCirculante = rstPassivoNC.FieldByName("cdContaContabil").Join(",")
        Else
            funWhereContaPassivoNaoCirculante = "0"
        End If
    End Function

    ''' <summary>
    ''' Runs the same plan-group query as funWhereContaPassivoNaoCirculante, with the same date and
    ''' UG, so it returns the same list.
    ''' </summary>
    Public Function funWhereContaPassivoCirculante(ByVal parCdUG As String) As String
        Dim rstPassivoC As New clsContainer
        subBuscaPlanoVariosGrupos(Array6(enuCodigoGruposAssuntoPlano.AS62_G_DividaFundadaInterna), CDate("31/12/" & glbExercicio), parCdUG, False, rstPassivoC)
        If rstPassivoC.Count > 0 Then
            funWhereContaPassivoCirculante = rstPassivoC.FieldByName("cdContaContabil").Join(",")
        Else
            funWhereContaPassivoCirculante = "0"
        End If
    End Function

    ''' <summary>
    ''' Rejects a signing date strictly earlier than the authorizing law's date; equal dates pass.
    ''' On rejection it shows a message and returns False.
    ''' </summary>
    Public Function FunValidaDataAssinatura(ByVal parDtAssinatura As Date, ByVal parDtLeiAutorizativa As Date) As Boolean
        FunValidaDataAssinatura = False

        If parDtAssinatura < parDtLeiAutorizativa Then
            supSMsgBox("Data de Assinatura do contrato não pode ser menor do que a data da lei autorizativa.", vbInformation)
        Else
            FunValidaDataAssinatura = True
        End If
    End Function

    ''' <summary>
    ''' Accepts the contracted value unless it exceeds the authorized value, or unless the contract
    ''' was signed before the current exercise and the value is below the prior-year contract
    ''' balance while glfPermiteSaldoContratoMaiorDivida is off. Each failure shows its own message
    ''' and returns False.
    ''' </summary>
    Public Function funValidaValorDividaContratada(ByVal parVlDividaContratada As Decimal, ByVal parvlAutorizado As Decimal) As Boolean
        Dim SaldoContratoAnoAnterior As Decimal

        funValidaValorDividaContratada = False
        ' On edit, a positive stored vlSaldoContratoAnoAnterior is used as is. Otherwise the
        ' balance is rebuilt as the absolute accounting balance of both accounts across the
        ' record's group. On insert, the stored field is used even when it is zero.
        If Not glfInclusao Then
            If Me.glfServicoDB.Item("vlSaldoContratoAnoAnterior").asCurrency > 0 Then
                SaldoContratoAnoAnterior = Me.glfServicoDB.Item("vlSaldoContratoAnoAnterior").asCurrency
            Else
                SaldoContratoAnoAnterior = Abs6(funSaldoContratoAnoAnterior(Me.glfServicoDB.Item("cdContaContabilPassivoNaoCirculante").asInteger, Me.glfServicoDB.Item("cdContaContabilPassivoCirculante").asInteger, Me.glfServicoDB.Item("cdGrupoUnidadeGestora").asInteger))
            End If
        Else
            SaldoContratoAnoAnterior = Me.glfServicoDB.Item("vlSaldoContratoAnoAnterior").asCurrency
        End If
        ' Example: contracted 1,000 and authorized 800 fail at the first test. Contracted 900,
        ' authorized 1,000, a contract signed in the previous year and a balance of 950 fail at
        ' the second test. The same values with the flag set pass.
        If parVlDividaContratada > parvlAutorizado Then
            supSMsgBox("Valor da dívida contratada não pode ser maior do que o valor autorizado.", vbInformation)
        ElseIf Year(Me.glfServicoDB.Data.FieldByName("dtAssinaturaContrato").asDate) < glbExercicio AndAlso (parVlDividaContratada < SaldoContratoAnoAnterior And glfPermiteSaldoContratoMaiorDivida = 0) Then
            supSMsgBox("Valor do Saldo do Contrato em 31/12/" & glbExercicio - 1 & " não pode ser superior ao Valor da Dívida Contratada.", vbInformation)
        Else
            funValidaValorDividaContratada = True
        End If
    End Function

    ''' <summary>
    ''' Sums vlDebito minus vlCredito in SaldoContaContabil for both accounts, over rows with
    ''' dtMesMovimento equal to 0, across every UG of the group. parCdUG is used as a group code,
    ''' not as a single UG.
    ''' </summary>
    Public Function funSaldoContratoAnoAnterior(ByVal parContaContabilPassivoNaoCirculante As Integer, ByVal parContaContabilPassivoCirculante As Integer, ByVal parCdUG As Integer) As Decimal
        Dim rstSaldoContabil As New clsContainer
        Dim UGs As String = ""

        Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = parCdUG
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
        ' inGrupoUnidadeGestora comes wrapped in parentheses; they are removed here and added back
        ' in the IN clause below.
        UGs = clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        UGs = Replace(UGs, "(", "")
        UGs = Replace(UGs, ")", "")


        CarregaSQL_Mvto(" Select Sum(vlDebito - vlCredito) Saldo " & _
                        " From SaldoContaContabil " & _
                        " Where dtMesMovimento = 0" & _
                        " and (cdContaContabil = " & parContaContabilPassivoCirculante & _
                            " or cdContaContabil = " & parContaContabilPassivoNaoCirculante & _
                        ")" & _
                        " and cdUnidadeGestora in( " & UGs & ")", rstSaldoContabil, False)
        funSaldoContratoAnoAnterior = rstSaldoContabil.FieldByName("Saldo").asCurrency

    End Function

    ''' <summary>
    ''' Valid when the office number and date are either both empty or both filled. A number counts
    ''' as filled if its trimmed text is not empty or its Val is not zero. For example, "" with ""
    ''' passes, "123" with "" asks for the date, and "" with a date says the number must come first.
    ''' "0" passes with or without a date.
    ''' </summary>
    Public Function funValidaDataOficioStn(ByVal parNrOficioStn As String, ByVal parDtOficioStn As String) As Boolean
        If ((Trim(parNrOficioStn) = "" Or Val(parNrOficioStn) = 0) And parDtOficioStn = "") Or _
        ((Trim(parNrOficioStn) <> "" Or Val(parNrOficioStn) <> 0) And parDtOficioStn <> "") Then
            funValidaDataOficioStn = True
        Else
            If parDtOficioStn = "" Then
                supSMsgBox("Informe a data do ofício da STN.", vbInformation)
            Else
                supSMsgBox("Data do ofício da STN só deve ser informada se o número do Ofício do STN for informado primeiro.", vbInformation)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns nrParcelasPagasExercicioAnterior from the record plus the installments counted by
    ''' funCalculaParcelasPagas in each yearly LOA database. The years run from the vigência year up
    ''' to parAno. Years up to 2012, and years whose database is flagged with an error, add nothing.
    ''' </summary>
    Public Function funNroParcelasPagasAte(ByVal parAno As Short, ByVal pardtVigencia As Date, ByVal parGrupoUG As Integer) As Integer
        Dim iAno As Short
        Dim TotalFinal As Integer
        TotalFinal = Me.glfServicoDB.Data.FieldByName("nrParcelasPagasExercicioAnterior").asInteger

        ' Example: a vigência in 2015 with parAno 2017 visits 2015, 2016 and 2017. A parAno
        ' earlier than the vigência year runs no iterations, and the stored count is returned
        ' unchanged.
        For iAno = Year(pardtVigencia) To parAno
            ' The yearly database arrays are indexed by the year's last two digits, so 2016 uses
            ' slot 16.
            If glbErroBancoLOA(Val(Right(iAno, 2))) = 0 AndAlso iAno > 2012 Then
                'Combinar recordset soma para todos os anos
                TotalFinal = TotalFinal + funCalculaParcelasPagas(glbDataBaseLOA(Val(Right(iAno, 2))), glbDataBaseLOAODBC(Val(Right(iAno, 2))), Me.glfServicoDB.Data.FieldByName("cdDividaFundada").asInteger, parGrupoUG)
            End If
        Next

        funNroParcelasPagasAte = TotalFinal

    End Function

    ''' <summary>
    ''' Counts the installments paid for the loaded debt in the single exercise parAno. It returns 0
    ''' when that year's database is flagged with an error or when the probe query below fails.
    ''' </summary>
    Public Function funNroParcelasPagasExercicio(ByVal parAno As Integer, ByVal parCdUG As Integer) As Integer
        Dim nrParcelas As Integer
        Dim rst As DAORecordset
        Dim SQL As String
        Dim iTipoAno As Short

        nrParcelas = 0

        ' Right on the year gives its last two digits, e.g. 2019 gives 19, which indexes the
        ' per-year database arrays.
        iTipoAno = Val(Right(parAno, 2))

        If glbErroBancoLOA(iTipoAno) = 0 Then
            SQL = "SELECT top 1 cdDividaFundada FROM MovimentoDividaFundada "
            ' A top 1 query against MovimentoDividaFundada serves only as a check that the table
            ' can be read in that year's database before counting.
            If supCreateRecordset(SQL, 128, glbDataBaseLOA(iTipoAno), glbDataBaseLOAODBC(iTipoAno), TipoRecordset.enuForwardOnly, glbPlataforma) = True Then
                nrParcelas = nrParcelas + funCalculaParcelasPagas(glbDataBaseLOA(iTipoAno), glbDataBaseLOAODBC(iTipoAno), Me.glfServicoDB.Data.FieldByName("cdDividaFundada").asInteger, parCdUG)
            End If
        End If

        funNroParcelasPagasExercicio = nrParcelas

    End Function

    ''' <summary>
    ''' Checks that the debt type fits its nature. Mobiliária nature needs the mobiliária type;
    ''' contratual nature rejects the mobiliária type and both precatório types; the
    ''' earlier-precatório nature needs the matching precatório type. Any other nature accepts every
    ''' type. Exit Function leaves the default False.
    ''' </summary>
    Public Function funTipoDividaValido(ByVal parTipoDivida As enumTipoDivida, ByVal parNaturezaDivida As enumNaturezaDivida) As Boolean
        Select Case parNaturezaDivida
            Case enumNaturezaDivida.enumNaturezaDivida_Mobiliaria
                If parTipoDivida <> enumTipoDivida.enuTipoDivida_DividaMobiliaria Then
                    Exit Function
                End If
            Case enumNaturezaDivida.enumNaturezaDivida_Contratual
                If parTipoDivida = enumTipoDivida.enuTipoDivida_PrecatoriosPosteriores05052000 Or _
                    parTipoDivida = enumTipoDivida.enuTipoDivida_DividaMobiliaria Or _
                    parTipoDivida = enumTipoDivida.enuTipoDivida_PrecatoriosAnteriores05052000 Then
                    Exit Function
                End If
            Case enumNaturezaDivida.enumNaturezaDivida_PrecatoriosAnteriores05052000

                If parTipoDivida <> enumTipoDivida.enuTipoDivida_PrecatoriosAnteriores05052000 Then
                    Exit Function
                End If
        End Select
        funTipoDividaValido = True
    End Function

    ''' <summary>
    ''' Adds parNumeroParcelas to the contracted count and saves through funGravaDivida, so an open
    ''' transaction and a full validation pass are required. Example: 24 contracted plus 6 gives 30.
    ''' If the save fails, the in-memory field still holds 30 and False is returned.
    ''' </summary>
    Public Function AtualizaParcelasContratadas(ByVal parNumeroParcelas As Short) As Boolean
        Dim nrParcelasAnterior As Integer
        nrParcelasAnterior = Me.glfServicoDB.Data.FieldByName("NrParcelasContratadas").asInteger + parNumeroParcelas
        Me.glfServicoDB.Data.FieldByName("NrParcelasContratadas").asInteger = nrParcelasAnterior
        If funGravaDivida() Then
            AtualizaParcelasContratadas = True
        End If
    End Function

    'função que recalcula o nr de parcelas que devem ser pagas para pagamento da divida em sua totalidade
    'paga: parcelas pagas até ano anterior mais parcelas pagas por movimentação no exercício
    'não paga parcelas refinanciadas, nem as que foram estornadas
    Public Function funCalculaParcelasAPagar(ByVal parCdUGGrupoUG As Integer) As Integer
        Dim rstMovimentosDivida As DAORecordset
        Dim dtAssinaturaContrato As Date
        Dim nrParcelasContratadas As Integer
        Dim nrParcelasPagasAteAnoAnterior As Integer
        Dim nrParcelasAPagar As Integer
        Dim SQL As String
        Dim UGs As String = ""

        Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

        If IsNull(Me.glfServicoDB) Then
            supSMsgBox("Objeto de cadastro da dívida não foi inicializado corretamente.", vbInformation)
        Else
            ' parCdUGGrupoUG is treated as a group code; its UG list, without the surrounding
            ' parentheses, is inserted into the IN clause.
            clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = parCdUGGrupoUG
            clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
            UGs = clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            UGs = Replace(UGs, "(", "")
            UGs = Replace(UGs, ")", "")


            nrParcelasContratadas = Me.glfServicoDB.Data.FieldByName("NrParcelasContratadas").asInteger
            dtAssinaturaContrato = Me.glfServicoDB.Data.FieldByName("dtAssinaturaContrato").asDate
            ' Selects movements of this debt dated on or after the contract signing. It skips
            ' movements that have a child in the same UG of one of the listed amortization types,
            ' and rows whose own type is one of those types. The newest-first order does not
            ' change the total.
            SQL = "           Select Ref.*,mov.dtMovimento,mov.cdTipoMovimento " + _
                  "  From Movimento Mov, " + _
                  "       MovimentoDividaFundada Ref " + _
                  "  Where mov.nrSequencia = Ref.nrSequencia " + _
                  "    and mov.cdUnidadeGestora = Ref.cdUnidadeGestora " + _
                  "    and mov.dtMovimento >= " & funSQLAjustaData(dtAssinaturaContrato) + _
                  "    and Ref.cdDividaFundada = " & Me.glfServicoDB.Item("cdDividaFundada").asInteger & _
                  "    and Ref.cdUnidadeGestora in ( " & UGs & ")" + _
                  "    and not Exists (Select 1 " + _
                  "                    From Movimento mov2 " + _
                  "                    Where mov2.nrSequenciaSistema = mov.nrSequencia " + _
                  "                      and mov2.cdUnidadeGestora = mov.cdUnidadeGestora " + _
                  "                      and mov2.cdTipoMovimento in( " & _
                                             CStr(enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Curto_Prazo_Item) & "," & _
                                             CStr(enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Longo_Prazo_Item) & "," & _
                                             CStr(enumHistoricoPadrao.Amortizacao_Normal_a_LP_Item) & "," & _
                                             CStr(enumHistoricoPadrao.Amort_de_Restos_a_Pagar_de_Exercicios_Anteriores_Item) & "," & _
                                             CStr(enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Nao_Processados_a_Longo_Prazo_Item) & "," & _
                                             CStr(enumHistoricoPadrao.Amortizacao_REQ_Item) & "," & _
                                             CStr(enumHistoricoPadrao.Amortizacao_a_liquidar_a_Curto_Prazo_Item) & "))" + _
                  "                      and not mov.cdTipoMovimento in( " & _
                                             CStr(enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Curto_Prazo_Item) & "," & _
                                             CStr(enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Longo_Prazo_Item) & "," & _
                                             CStr(enumHistoricoPadrao.Amortizacao_Normal_a_LP_Item) & "," & _
                                             CStr(enumHistoricoPadrao.Amort_de_Restos_a_Pagar_de_Exercicios_Anteriores_Item) & "," & _
                                             CStr(enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Nao_Processados_a_Longo_Prazo_Item) & "," & _
                                             CStr(enumHistoricoPadrao.Amortizacao_REQ_Item) & "," & _
                                             CStr(enumHistoricoPadrao.Amortizacao_a_liquidar_a_Curto_Prazo_Item) & ")" + _
                  " Order by mov.dtMovimento Desc"

            If supCreateRecordset(SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, glbPlataforma, rstMovimentosDivida) = True Then
                nrParcelasAPagar = nrParcelasContratadas
                ' Installments paid before the current exercise come from the record field plus
                ' the yearly databases, using the record's own group rather than the parameter.
                nrParcelasPagasAteAnoAnterior = funNroParcelasPagasAte(glbExercicio - 1, Me.glfServicoDB.Data.FieldByName("dtVigencia").asDate, Me.glfServicoDB.Item("cdGrupoUnidadeGestora").asInteger)

                nrParcelasAPagar = nrParcelasAPagar - nrParcelasPagasAteAnoAnterior
                With rstMovimentosDivida
                    Do While Not .EOF
                        Select Case .Item("cdTipoMovimento").Value
                            ' For these types the movement's installments are added back and its
                            ' refinanced installments subtracted.
                            Case enumHistoricoPadrao.Pagamento_Dívida_Fundada_Contrato_Mobiliaria_Parcel_a_Liquidar_Curto_Prazo, _
                                    enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Longo_Prazo_Item, _
                                    enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Nao_Processados_a_Longo_Prazo_Item, _
                                    enumHistoricoPadrao.Pagamento_Dívida_Fundada_Contrato_Mobiliária_Parcelada, _
                                    enumHistoricoPadrao.Amort_de_Restos_a_Pagar_de_Exercicios_Anteriores_Item
                                nrParcelasAPagar = nrParcelasAPagar + .Item("nrParcelas").Value
                                'Se foram refinanciadas não conta, subtrai
                                nrParcelasAPagar = nrParcelasAPagar - .Item("nrParcelasRefinanciamento").Value

                            ' For these types paid installments reduce the remaining count and
                            ' refinanced ones increase it. Example: 60 contracted and 20 paid
                            ' before gives 40; a movement with nrParcelas 3 and
                            ' nrParcelasRefinanciamento 1 leaves 38.
                            Case enumHistoricoPadrao.Pagamento_PrecatoriosPosteriores05052000_a_Liquidar_a_Curto_Prazo, _
                                    enumHistoricoPadrao.Pagamento_Dívida_Fundada_Moeda_Estrangeira_Contrato_Parcel_a_Liquidar_a_Curto_Prazo, _
                                    enumHistoricoPadrao.Pagamento_PrecatoriosAnteriores05052000_a_Liquidar_a_Curto_Prazo, _
                                    enumHistoricoPadrao.Amortizacao_Normal_a_LP_Item, _
                                    enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Curto_Prazo_Item
                                nrParcelasAPagar = nrParcelasAPagar - .Item("nrParcelas").Value
                                nrParcelasAPagar = nrParcelasAPagar + .Item("nrParcelasRefinanciamento").Value
                        End Select

                        .MoveNext()
                    Loop
                End With

                funCalculaParcelasAPagar = nrParcelasAPagar

            End If

        End If

    End Function

    'Função que calcula o nº de parcelas que foram pagas referente à divida.
    'foi pago: parcelas por movimento de pagamento contratual, mobiliario ou a liquidar (pagamento de restos a pagar)
    'não foi pago: parcelas por refinanciamento,
    'parâmetros database e databaseODBC, por que juntando ug11 e ug12, os bds podem ser 2010 e 2011 e os movimentos de pagamento (e parcelas pagasapenas estarão no database 2011
    Private Function funCalculaParcelasPagas(ByVal parDataBase As VBLibrary.DAODatabase, ByVal parDatabaseODBC As VBLibrary.DAODatabase, ByVal parcdDivida As Integer, ByVal parCdUG As Integer) As Integer
        Dim rstMovimento As DAORecordset
        Dim dtAssinaturaContrato As Date
        Dim nrParcelas As Integer
        Dim SQL As String
        Dim UGs As String = ""

        Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

        If IsNull(Me.glfServicoDB) Then
            supSMsgBox("Objeto de cadastro da dívida não foi inicializado corretamente.", vbInformation)
            funCalculaParcelasPagas = 0
            Exit Function
        End If

        dtAssinaturaContrato = Me.glfServicoDB.Data.FieldByName("dtAssinaturaContrato").asDate
        ' A signing date at or before the default date counts as not filled, and no query is run.
        If dtAssinaturaContrato <= #12/30/1899# Then
            supSMsgBox("Não foi informada a data de assinatura do contrato.", vbInformation)
            funCalculaParcelasPagas = 0
            Exit Function
        End If

        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = parCdUG
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
        UGs = clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        UGs = Replace(UGs, "(", "")
        UGs = Replace(UGs, ")", "")

        ' The year is read from the connection string: the last five characters are taken and the
        ' first four of them kept. A string ending in "2015;" gives 2015, and non-numeric text
        ' gives 0, which skips the remapping below.
        Dim bdTexto = parDatabaseODBC.Connect
        Dim ano As Short = CShort(Val(Left(Right(bdTexto, 5), 4)))
        ' For a year after 2012 and before the current exercise, the group's UG list is converted
        ' to previous-exercise UG codes, so the query matches how UGs were coded in that database.
        If ano > 2012 And ano < glbExercicio Then
            UGs = fugRetornaUGExercicioAnterior(-1, "(" & UGs & ")")
            UGs = Replace(UGs, "(", "")
            UGs = Replace(UGs, ")", "")
        End If

        ' Uses the same reversal exclusion as funCalculaParcelasAPagar but with five amortization
        ' types. Ordering by date and sequence does not affect the sum.
        SQL = " Select Ref.*,mov.dtMovimento, mov.cdTipoMovimento" & _
              " from Movimento Mov, " & _
              "       MovimentoDividaFundada Ref " & _
              " Where mov.nrSequencia = Ref.nrSequencia " & _
              "   and mov.cdUnidadeGestora = Ref.cdUnidadeGestora " & _
              "   and ref.cdDividaFundada = " & _
                    parcdDivida & _
              "   AND ref.cdUnidadeGestora IN (" & UGs & ")" & _
              "   and mov.dtMovimento >= " & _
                        funSQLAjustaData_SQLSemConversao(dtAssinaturaContrato) & _
              "   and not Exists (Select 1 " & _
              "                   From Movimento mov2 " & _
              "                   Where mov2.nrSequenciaSistema = mov.nrSequencia " & _
              "                     and mov2.cdUnidadeGestora = mov.cdUnidadeGestora " & _
              "                     AND mov2.cdTipoMovimento IN (" & _
                                        enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Curto_Prazo_Item & _
                                        "," & enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Longo_Prazo_Item & _
                                        "," & enumHistoricoPadrao.Amortizacao_Normal_a_LP_Item & _
                                        "," & enumHistoricoPadrao.Amort_de_Restos_a_Pagar_de_Exercicios_Anteriores_Item & _
                                        "," & enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Nao_Processados_a_Longo_Prazo_Item & _
                                        "))" & _
              "   AND NOT mov.cdTipoMovimento IN (" & _
                        enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Curto_Prazo_Item & _
                        "," & enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Longo_Prazo_Item & _
                        "," & enumHistoricoPadrao.Amortizacao_Normal_a_LP_Item & _
                        "," & enumHistoricoPadrao.Amort_de_Restos_a_Pagar_de_Exercicios_Anteriores_Item & _
                        "," & enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Nao_Processados_a_Longo_Prazo_Item & _
                        ") Order by mov.dtMovimento,mov.nrSequencia"

        ' A failed query returns 0, so that year adds nothing to funNroParcelasPagasAte.
        If Not supCreateRecordset(SQL, 512, parDataBase, parDatabaseODBC, TipoRecordset.enuForwardOnly, glbPlataforma, rstMovimento) Then
            funCalculaParcelasPagas = 0
            Exit Function
        End If

        nrParcelas = 0
        With rstMovimento
            Do While Not .EOF
                Select Case .Item("cdTipoMovimento").Value
                    Case enumHistoricoPadrao.Pagamento_PrecatoriosPosteriores05052000_a_Liquidar_a_Curto_Prazo, _
                            enumHistoricoPadrao.Pagamento_Dívida_Fundada_Moeda_Estrangeira_Contrato_Parcel_a_Liquidar_a_Curto_Prazo, _
                            enumHistoricoPadrao.Pagamento_PrecatoriosAnteriores05052000_a_Liquidar_a_Curto_Prazo
                        nrParcelas = nrParcelas + .Item("nrParcelas").Value

                    Case enumHistoricoPadrao.Pagamento_Dívida_Fundada_Contrato_Mobiliária_Parcelada
                        nrParcelas = nrParcelas + .Item("nrParcelasRefinanciamento").Value
                End Select

                .MoveNext()
            Loop

        End With

        funCalculaParcelasPagas = nrParcelas
    End Function

    ''' <summary>
    ''' Rejects a prior-year paid count larger than the contracted count; equal counts pass. Returns
    ''' False after showing the message.
    ''' </summary>
    Public Function funValidaParcelasPagasAnoAnterior(ByVal parNrParcelasPagasAnoAnterior As Integer, ByVal parNrParcelasContratadas As Integer) As Boolean
        If parNrParcelasPagasAnoAnterior > parNrParcelasContratadas Then
            supSMsgBox("Número de parcelas pagas no ano anterior não pode ser maior que o número de parcelas contratadas.", vbInformation)
        Else
            funValidaParcelasPagasAnoAnterior = True
        End If
    End Function

    ''' <summary>
    ''' Runs the save checks in a fixed order and stops at the first failure, each check showing its
    ''' own message. parCampoFoco is passed by reference so that funCamposPreenchidos can report
    ''' which field to focus.
    ''' </summary>
    Private Function funValidaGravacao(Optional ByRef parCampoFoco As Short = 0) As Boolean
        Dim parCommaseparatedConta As String = ""

        If Not funCamposPreenchidos(parCampoFoco) Then
            funValidaGravacao = False
            Exit Function
        End If

        If Not FunValidaDataAssinatura(Me.glfServicoDB("dtAssinaturaContrato").asdate, Me.glfServicoDB("dtLeiAutorizativa").asDate) Then
            funValidaGravacao = False
            Exit Function
        End If

        If Not funValidaValorDividaContratada(Me.glfServicoDB("vlDividaContratada").asCurrency, Me.glfServicoDB("vlAutorizado").asCurrency) Then
            funValidaGravacao = False
            Exit Function
        End If

        If Not funValidaDataOficioStn(Me.glfServicoDB("nrOficioSTN").asString, Me.glfServicoDB("dtOficioStn").asString) Then
            funValidaGravacao = False
            Exit Function
        End If

        If Not funValidaParcelasPagasAnoAnterior(Me.glfServicoDB.Data.FieldByName("nrParcelasPagasExercicioAnterior").asInteger, Me.glfServicoDB.Data.FieldByName("nrParcelasContratadas").asInteger) Then
            funValidaGravacao = False
            Exit Function
        End If

        ' Both accounts must be free in the group. The numeric third argument only chooses the
        ' message wording, and the current-liability check is skipped when that account is 0.
        If funContaJaUtilizada(Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoNaoCirculante").asInteger, Me.glfServicoDB.Data.FieldByName("cdDividaFundada").asInteger, 1, Me.glfServicoDB.Data.FieldByName("cdGrupoUnidadeGestora").asInteger) Then
            funValidaGravacao = False
            Exit Function
        End If

        If Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoCirculante").asInteger > 0 Then
            If funContaJaUtilizada(Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoCirculante").asInteger, Me.glfServicoDB.Data.FieldByName("cdDividaFundada").asInteger, 2, Me.glfServicoDB.Data.FieldByName("cdGrupoUnidadeGestora").asInteger) Then
                funValidaGravacao = False
                Exit Function
            End If
        End If

        ' When a non-current account is set, the current account must differ from it. An unset
        ' current account of 0 always differs.
        If Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoNaoCirculante").asInteger <> 0 Then
            If Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoCirculante").asInteger = Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoNaoCirculante").asInteger Then
                supSMsgBox("Conta Contábil do Passivo Circulante deve ser diferente da Conta Contábil do Passivo Não Circulante.", vbInformation)
                funValidaGravacao = False
                Exit Function
            End If
        End If

        funValidaGravacao = True
    End Function

    ''' <summary>
    ''' Collects every missing mandatory field into one message and returns True only when none is
    ''' missing. parIndiceCampo receives the index of the first missing field in the order checked
    ''' (1 for code through 14 for contracted installments, 16 for the office date) and is left
    ''' unchanged when nothing is missing.
    ''' </summary>
    Public Function funCamposPreenchidos(Optional ByRef parIndiceCampo As Short = 0) As Boolean
        Dim sErro As String = ""
        Dim blFocoPrimeiroCampoErrado As Boolean

        If glfServicoDB.Data.FieldByName("cdDividaFundada").asInteger = 0 Then
            sErro = sErro & vbNewLine & "   - Código da Dívida;"
            parIndiceCampo = 1
            blFocoPrimeiroCampoErrado = True
        End If
        If glfServicoDB.Data.FieldByName("idOrigemDivida").asInteger = 0 Then
            sErro = sErro & vbNewLine & "   - Origem da Dívida;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 2
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        If glfServicoDB.Data.FieldByName("idNaturezaDivida").asInteger = 0 Then
            sErro = sErro & vbNewLine & "   - Natureza da Dívida;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 3
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        If glfServicoDB.Data.FieldByName("idTipoDivida").asInteger = 0 Then
            sErro = sErro & vbNewLine & "   - Tipo da Dívida;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 4
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        If glfServicoDB.Data.FieldByName("cdContaContabilPassivoNaoCirculante").asInteger = 0 Then
            sErro = sErro & vbNewLine & "   - Conta Contábil Passivo Não Circulante;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 5
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        If glfServicoDB.Data.FieldByName("cdCredor").asInteger = 0 Then
            sErro = sErro & vbNewLine & "   - Credor;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 6
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        If glfServicoDB.Data.FieldByName("nrLeiAutorizativa").asString = "" Then
            sErro = sErro & vbNewLine & "   - Número da Lei Autorizativa;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 7
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        ' Dates at or before the default date count as empty.
        If glfServicoDB.Data.FieldByName("dtLeiAutorizativa").asDate <= #12/30/1899# Then
            sErro = sErro & vbNewLine & "   - Data da Lei Autorizativa;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 8
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        If glfServicoDB.Data.FieldByName("vlAutorizado").asCurrency = 0 Then
            sErro = sErro & vbNewLine & "   - Valor Autorizado;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 9
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        If glfServicoDB.Data.FieldByName("nrContrato").asString = "" Then
            sErro = sErro & vbNewLine & "   - nrContrato;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 10
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        If glfServicoDB.Data.FieldByName("dtAssinaturaContrato").asDate <= #12/30/1899# Then
            sErro = sErro & vbNewLine & "   - Data de Assinatura do Contrato;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 11
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        If Trim(glfServicoDB.Data.FieldByName("dsContrato").asString) = "" Then
            sErro = sErro & vbNewLine & "   - Descrição do Contrato;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 12
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        If glfServicoDB.Data.FieldByName("vlDividaContratada").asCurrency = 0 Then
            sErro = sErro & vbNewLine & "   - Valor da Dívida Contratada;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 13
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        If glfServicoDB.Data.FieldByName("nrParcelasContratadas").asInteger = 0 Then
            sErro = sErro & vbNewLine & "   - Número de Parcelas Contratadas;"
            If Not blFocoPrimeiroCampoErrado Then
                parIndiceCampo = 14
                blFocoPrimeiroCampoErrado = True
            End If
        End If
        ' The office date is mandatory only when an office number is given; a number of 0 makes it
        ' optional.
        If glfServicoDB.Data.FieldByName("dtOficioSTN").asDate <= #12/30/1899# Then
            If glfServicoDB.Data.FieldByName("nrOficioSTN").asInteger <> 0 Then
                sErro = sErro & vbNewLine & "   - Data do Ofício STN;"
                If Not blFocoPrimeiroCampoErrado Then
                    parIndiceCampo = 16
                    blFocoPrimeiroCampoErrado = True
                End If
            End If
        End If
        If sErro <> "" Then
            sErro = "Os Campos listados abaixo são obrigatórios e não estão preenchidos:" & sErro
            supSMsgBox(sErro, vbInformation)
            Exit Function
        End If

        funCamposPreenchidos = True

    End Function

    ''' <summary>
    ''' Saves the loaded record and its consolidated row. It requires glbInTransacao. On insert it
    ''' may replace the code with the next free one, enforces the 99999 limit, validates, upserts,
    ''' removes the old consolidated row on edit, writes the new one, and finally returns to insert
    ''' mode. Any failure returns False before later steps, leaving earlier writes for the caller's
    ''' transaction to roll back.
    ''' </summary>
    Public Function funGravaDivida(Optional ByRef parCampoFoco As Short = 0) As Boolean
        Dim newCodigo As Integer

        If Not glbInTransacao Then
            supSMsgBox("A gravação da dívida só poderá ocorrer dentro de uma transação!", vbInformation)
            funGravaDivida = False
            Exit Function
        End If
        newCodigo = Me.glfServicoDB("cdDividaFundada").asInteger

        ' Only inserts check for a duplicate code in the group. If the code is taken, newCodigo is
        ' changed by reference to the next code from funRetornaProximoCodigo.
        If glfInclusao Then
            Call subExisteCodigoSelecionado(newCodigo, Me.glfServicoDB("cdGrupoUnidadeGestora").asInteger)
        End If
        ' Example: a suggested code of 100000 is rejected here, while 99999 is accepted and
        ' written back to the record.
        If newCodigo > 99999 Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("O código da dívida ultrapassou o limite permitido (99999), por favor informe um código de menor valor.")
            funGravaDivida = False
            Exit Function
        Else
            Me.glfServicoDB("cdDividaFundada").asInteger = newCodigo
        End If

        ' The creating UG is always overwritten with the current session's UG, on edits as well as
        ' inserts.
        Me.glfServicoDB("cdUgCriacao").asInteger = CInt(glbCdUgCriacao)
        ' A zero attachment id is stored as null when the column exists, so an empty attachment is
        ' saved without a value.
        If Me.glfServicoDB.Data.FieldExists("ID_ARQUIVO_ANEXADO") AndAlso Me.glfServicoDB("ID_ARQUIVO_ANEXADO").AsInteger = 0 Then
            Me.glfServicoDB("ID_ARQUIVO_ANEXADO").Value = Null6
        End If

        If Not funValidaGravacao(parCampoFoco) Then
            funGravaDivida = False
            Exit Function
        End If

        ' Upsert keyed on code, group and vigência. Changing any of the three while editing writes
        ' a new row rather than updating the old one.
        Me.glfServicoDB.Servico = enumContainerDBServico.enuUpdateInsert
        If Not Me.glfServicoDB.Executar Then
            funGravaDivida = False
            Exit Function
        End If

        'exclusão do registro, caso o tipo tenha mudado, o registro ficará gravado sob o novo tipo
        If Not glfInclusao Then
            ' Deletes the consolidated row keyed by the type and account captured at load, before
            ' the row for the current values is written below.
            If Not funGravaExcluiDividaRF(False, glfTipoDividaAnterior, glfContaNaoCirculanteAnterior, glfIdTipoRFAnterior) Then
                funGravaDivida = False
                Exit Function
            End If
        End If

        ' Writes the consolidated row for the current type and non-current account.
        If Not funGravaExcluiDividaRF(True, Me.glfServicoDB.Data.FieldByName("idTipoDivida").asInteger, Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoNaoCirculante").asInteger, 0) Then
            funGravaDivida = False
            Exit Function
        End If

        ' Returning to insert mode means a second save without reloading will run the
        ' duplicate-code check again.
        glfInclusao = True

        funGravaDivida = True
    End Function

    ''' <summary>
    ''' Builds one RelLRFDividaConsol key row and either upserts it (parGrava) or deletes it.
    ''' idPoder is 9 for groups listed in glbUGRPPS and 1 otherwise; idNivel is the debt type;
    ''' cdContaContabil is the account; idTipo is 1 or 3 taken from the record's current type. The
    ''' matching validation must pass before anything is executed.
    ''' </summary>
    Private Function funGravaExcluiDividaRF(ByVal parGrava As Boolean, ByVal paridTipoDivida As Integer, ByVal parConta As Integer, ByVal parIdTipo As Integer) As Boolean
        Dim clsRelLRFDividaConsol As New clsContainerDB

        clsRelLRFDividaConsol.Inicializar("RelLRFDividaConsol", 2, TipoParametro.TipoUG)
        clsRelLRFDividaConsol.CamposChave = "idPoder,idTipo,idNivel,cdContaContabil,dtMes"

        If parGrava Then
            clsRelLRFDividaConsol.Servico = enumContainerDBServico.enuUpdateInsert
        Else
            clsRelLRFDividaConsol.Servico = enumContainerDBServico.enuDelete
        End If

        ' InInt checks whether the record's group is in glbUGRPPS; the poder value decides which
        ' rows this debt shares with others.
        If InInt(Me.glfServicoDB.Data.FieldByName("cdGrupoUnidadeGestora").asInteger, glbUGRPPS) Then
            clsRelLRFDividaConsol.Data.FieldByName("idPoder").asInteger = 9
        Else
            clsRelLRFDividaConsol.Data.FieldByName("idPoder").asInteger = 1
        End If
        clsRelLRFDividaConsol.Data.FieldByName("idNivel").asInteger = paridTipoDivida
        clsRelLRFDividaConsol.Data.FieldByName("cdContaContabil").asInteger = parConta

        ' idTipo follows the type in the loaded record, not paridTipoDivida, so the delete made
        ' during an edit uses the type currently being saved.
        If Me.glfServicoDB.Data.FieldByName("idTipoDivida").asInteger <> enumTipoDivida.enuTipoDivida_DividaMobiliaria Then
            clsRelLRFDividaConsol.Data.FieldByName("idTipo").asInteger = 1
        Else
            clsRelLRFDividaConsol.Data.FieldByName("idTipo").asInteger = 3
        End If

        If Not parGrava Then
            If Not funValidaExclusaoDividaRF() Then Exit Function
        Else
            If Not funValidaGravacaoDividaRF() Then Exit Function
        End If

        ' Returns True only when the container's execution succeeds; a failed validation returns
        ' False without touching the table.
        If clsRelLRFDividaConsol.Executar Then funGravaExcluiDividaRF = True

    End Function


    ''' <summary>
    ''' Before an upsert, looks in RelLRFDividaConsol, within the same poder, for rows that match on
    ''' cdContaContabil against the debt code but differ in idTipo or idNivel. Any such row blocks
    ''' the save with a message and returns False.
    ''' </summary>
    Private Function funValidaGravacaoDividaRF() As Boolean
        Dim rstDivida As New clsContainer

        If Me.glfServicoDB.Data.FieldByName("idTipoDivida").asInteger <> enumTipoDivida.enuTipoDivida_DividaMobiliaria Then
            ' Non-mobiliária branch: a row conflicts when its idTipo differs from 1, or when it is
            ' 1 but its idNivel differs from the debt type.
            CarregaSQL_Mvto("Select * From RelLRFDividaConsol " & _
                    " Where idPoder = " & If(InInt(Me.glfServicoDB.Data.FieldByName("cdGrupoUnidadeGestora").asInteger, glbUGRPPS), 9, 1) _
                    & " AND (idTipo <> " & If(Me.glfServicoDB.Data.FieldByName("idTipoDivida").asInteger <> enumTipoDivida.enuTipoDivida_DividaMobiliaria, 1, 3) _
                    & " OR (idTipo = " & If(Me.glfServicoDB.Data.FieldByName("idTipoDivida").asInteger <> enumTipoDivida.enuTipoDivida_DividaMobiliaria, 1, 3) _
                        & " AND idNivel <> " & CStr(Me.glfServicoDB.Data.FieldByName("idTipoDivida").asInteger) & "))" _
                    & " AND cdContaContabil  = " & CStr(Me.glfServicoDB.Data.FieldByName("cdDividaFundada").asInteger), _
                    rstDivida, False)
            If Not rstDivida.EOF Then
                supSMsgBox("Esta conta já está cadastrada para o tipo " & rstDivida.FieldByName("idTipo").asInteger & ", Conta " & rstDivida.FieldByName("idNivel").asInteger & ". Na Tabela de Dívida Consolidada do GARMETIX RF.", vbExclamation)
                Exit Function
            End If
        Else
            ' Mobiliária branch: a row conflicts only when its idTipo is 1 and its idNivel differs
            ' from the debt type.
            CarregaSQL_Mvto("Select * From RelLRFDividaConsol " & _
                    " Where idPoder = " & If(InInt(Me.glfServicoDB.Data.FieldByName("cdGrupoUnidadeGestora").asInteger, glbUGRPPS), 9, 1) _
                    & " AND idTipo = 1" _
                    & " AND idNivel <> " & CStr(Me.glfServicoDB.Data.FieldByName("idTipoDivida").asInteger) _
                    & " AND cdContaContabil  = " & CStr(Me.glfServicoDB.Data.FieldByName("cdDividaFundada").asInteger) _
                    , rstDivida, False)
            If Not rstDivida.EOF Then
                supSMsgBox("Esta conta não está cadastrada na Dívida Consolidada para este tipo de conta na tabela de Dívida Consolidada do GARMETIX RF.", vbExclamation)
                Exit Function
            End If
        End If

        funValidaGravacaoDividaRF = True
    End Function


    ''' <summary>
    ''' Returns True when the exercise parAno holds at least one movement of the debt for the
    ''' group's UGs. Vigência, account, reversal exclusion and a current-account type filter can
    ''' each narrow the search. The current exercise is queried in the movement database, and other
    ''' years in their LOA database when it has no error flag.
    ''' </summary>
    Private Function funExisteMovimentoDividaExercicio(ByVal parDivida As Integer, ByVal parUG As Integer, ByVal parAno As Short, _
        ByVal parDtVigencia As Date, Optional ByVal parConta As Integer = 0, Optional ByVal parVerificaEstorno As Boolean = True, _
        Optional ByVal parConsideraCC_MSC As Boolean = False) As Boolean
        Dim SQL As String = ""
        Dim iTipoAno As Short
        Dim UGs As String = ""

        ' CShort on the year's last two digits gives the array index, e.g. 2018 gives 18.
        iTipoAno = CShort(Right(parAno, 2))

        Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = parUG
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
        UGs = clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        UGs = Replace(UGs, "(", "")
        UGs = Replace(UGs, ")", "")


        ' The current exercise is always searched, even when its LOA slot is flagged with an
        ' error; other years with an error flag return False.
        If glbErroBancoLOA(iTipoAno) = 0 OrElse parAno = glbExercicio Then
            SQL = " SELECT TOP 1 1"
            SQL = SQL & "  FROM MovimentoDividaFundada MovF"
            SQL = SQL & " INNER JOIN Movimento Mov"
            SQL = SQL & "    ON (MovF.cdUnidadeGestora = Mov.cdUnidadeGestora"
            SQL = SQL & "   AND  MovF.nrSequencia = Mov.nrSequencia)"
            ' These joins keep only movements with a child movement that has an entry in
            ' movimentocc_tce, filtered further down to a current-account idTipo of 2.
            If parConsideraCC_MSC Then
                SQL = SQL & " INNER JOIN movimento mov_filho"
                SQL = SQL & "    ON (mov.nrSequencia = mov_filho.nrSequenciaSistema "
                SQL = SQL & "   AND  mov.cdUnidadeGestora = mov_filho.cdUnidadeGestora)"
                SQL = SQL & " INNER JOIN movimentocc_tce movCC"
                SQL = SQL & "    ON (movCC.nrSequencia = mov_filho.nrSequencia"
                SQL = SQL & "   AND  movCC.cdUnidadeGestora = mov_filho.cdUnidadeGestora)"
                SQL = SQL & " INNER JOIN DATAVIEW_PPACC_TCE cc"
                SQL = SQL & "    ON (cc.cdContaCorrenteTCE = movCC.cdContaCorrenteTCE)"
            End If
            SQL = SQL & " WHERE MovF.cdUnidadeGestora IN (" & UGs & ")"
            SQL = SQL & "   AND cdDividaFundada = " & parDivida

            ' A default date means any vigência matches.
            If parDtVigencia > #12/30/1899# Then
                SQL = SQL & " AND MovF.dtVigencia = " & funSQLAjustaData_SQLSemConversao(parDtVigencia)
            End If

            ' Excludes movements reversed by a child of one of the eight amortization types, and
            ' movements that are themselves of those types.
            If parVerificaEstorno Then
                SQL = SQL & " AND NOT EXISTS (SELECT 1 FROM Movimento Mov1"
                SQL = SQL & "                  WHERE Mov1.cdUnidadeGestora = Mov.cdUnidadeGestora"
                SQL = SQL & "                    AND Mov1.nrSequenciaSistema = Mov.nrSequencia"
                SQL = SQL & "                    AND mov1.cdTipoMovimento IN (" & _
                                                enumHistoricoPadrao.Amortizacao_a_liquidar_a_Curto_Prazo_Item & "," & _
                                                enumHistoricoPadrao.Amortizacao_REQ_Item & "," & _
                                                enumHistoricoPadrao.Amortizacao_Normal_a_LP_Item & "," & _
                                                    enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Curto_Prazo_Item & "," & _
                                                    enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Longo_Prazo_Item & "," & _
                                                    enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Nao_Processados_a_Longo_Prazo_Item & "," & _
                                                    enumHistoricoPadrao.Outras_Amortizacoes_Item & "," & _
                                                    enumHistoricoPadrao.Amort_de_Restos_a_Pagar_de_Exercicios_Anteriores_Item & "))"
                SQL = SQL & " AND NOT mov.cdTipoMovimento IN (" & _
                                                enumHistoricoPadrao.Amortizacao_a_liquidar_a_Curto_Prazo_Item & "," & _
                                                enumHistoricoPadrao.Amortizacao_REQ_Item & "," & _
                                                enumHistoricoPadrao.Amortizacao_Normal_a_LP_Item & "," & _
                                                    enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Curto_Prazo_Item & "," & _
                                                    enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Processados_a_Longo_Prazo_Item & "," & _
                                                    enumHistoricoPadrao.Amort_de_Restos_a_Pagar_Nao_Processados_a_Longo_Prazo_Item & "," & _
                                                    enumHistoricoPadrao.Outras_Amortizacoes_Item & "," & _
                                                    enumHistoricoPadrao.Amort_de_Restos_a_Pagar_de_Exercicios_Anteriores_Item & ")"
            End If

            ' A positive account matches movements where it appears either as the account or as
            ' the counterpart.
            If parConta > 0 Then
                SQL = SQL & " AND (Mov.cdContaContabil = " & CStr(parConta) & " Or Mov.cdContraPartida = " & CStr(parConta) & ")"
            End If

            If parConsideraCC_MSC Then
                SQL = SQL & " AND cc.idTipo = " & CStr(2)
            End If

            funExisteMovimentoDividaExercicio = supExisteSQL(SQL, 512, If(parAno = glbExercicio, glbDatabaseMvtoODBC, glbDataBaseLOAODBC(iTipoAno)))
        Else
            funExisteMovimentoDividaExercicio = False
        End If
    End Function

    ''' <summary>
    ''' Returns whether the loaded debt has any movement. The current exercise is checked first;
    ''' unless parSomenteExercicio is set, a positive prior-year balance (skipped when parExclusao
    ''' is True) and movements in earlier yearly databases are also checked. parUG is used as a
    ''' group code for the current year and the balance check.
    ''' </summary>
    Public Function funExisteMovimentoDivida(ByVal parUG As Integer, Optional ByVal parDtVigencia As Date = #12/30/1899#, Optional ByVal parConta As Integer = 0, Optional ByVal parVerificaEstorno As Boolean = True, Optional ByVal parSomenteExercicio As Boolean = False, Optional ByVal parExclusao As Boolean = False, Optional ByVal parConsideraCC_MSC As Boolean = False) As Boolean
        Dim parExisteMovimentoDivida As Boolean
        parExisteMovimentoDivida = funExisteMovimentoDividaExercicio(Me.glfServicoDB.Data.FieldByName("cdDividaFundada").asInteger, parUG, glbExercicio, parDtVigencia, parConta, parVerificaEstorno, parConsideraCC_MSC)

        If parSomenteExercicio Then
            funExisteMovimentoDivida = parExisteMovimentoDivida
        Else
            ' A positive debit-minus-credit balance counts as movement. Without a specific account
            ' both debt accounts are summed; with one, only that account is summed.
            If Not parExclusao AndAlso Not parExisteMovimentoDivida Then
                If parConta = 0 Then
                    parExisteMovimentoDivida = funSaldoContratoAnoAnterior(Me.glfServicoDB.Item("cdContaContabilPassivoNaoCirculante").asInteger, Me.glfServicoDB.Item("cdContaContabilPassivoCirculante").asInteger, parUG) > 0
                Else
                    'no caso de conta adicional só verificar o saldo da conta se existir baixa, pq não mantém acumulador de saldo do contrato, notas 85754 e 86683
                    parExisteMovimentoDivida = funSaldoContratoAnoAnterior(parConta, 0, parUG) > 0
                End If
            End If

            ' Earlier years run from the signing year to the previous exercise using the record's
            ' own group, which can differ from parUG.
            If Not parExisteMovimentoDivida Then
                parExisteMovimentoDivida = funExisteMovimentoDividaExerciciosAnteriores(Me.glfServicoDB.Item("dtAssinaturaContrato").asDate, Me.glfServicoDB.Data.FieldByName("cdDividaFundada").asInteger, _
                                                                                    Me.glfServicoDB.Data.FieldByName("cdGrupoUnidadeGestora").asInteger, _
                                                                                     glbExercicio - 1, parDtVigencia, parConta, parVerificaEstorno)
            End If
            funExisteMovimentoDivida = parExisteMovimentoDivida
        End If

    End Function
    ''' <summary>
    ''' Same as funExisteMovimentoDivida restricted to one account, always excluding reversed
    ''' movements and including the balance check.
    ''' </summary>
    Public Function funExisteMovimentoContaDivida(ByVal parUG As Integer, ByVal parConta As Integer, Optional ByVal parDtVigencia As Date = #12/30/1899#, Optional ByVal parSomenteExercicio As Boolean = False) As Boolean
        Return Me.funExisteMovimentoDivida(parUG, parDtVigencia, parConta, True, parSomenteExercicio)
    End Function

    ''' <summary>
    ''' Returns True when any funded debt names this creditor among the relevant UGs. In multi-UG
    ''' mode these are UGs whose idFormaContabilizacao matches enuDiversoOperacao; otherwise only
    ''' the creating UG counts.
    ''' </summary>
    Public Function ExisteDividaAtivaCredor(parcdFornecedor As Integer) As Boolean
        Dim sSQL As String

        sSQL = " SELECT TOP 1 1 " &
                "  FROM DATAVIEW_DIVIDA_FUNDADA" &
                " INNER JOIN DATAVIEW_GRUPO_UG_MAP ON (DATAVIEW_GRUPO_UG_MAP.cdGrupoUnidadeGestora = DATAVIEW_DIVIDA_FUNDADA.cdGrupoUnidadeGestora)" &
                " INNER JOIN UnidadeGestora ON (UnidadeGestora.cdUnidadeGestora = DATAVIEW_GRUPO_UG_MAP.cdUnidadeGestora)" &
                " WHERE DATAVIEW_DIVIDA_FUNDADA.cdCredor = " & parcdFornecedor

        If glbParametroDTO.idFormaContabilizacao = CInt(enuTipoBaseDados.MultiUG) Then
            sSQL = sSQL & "   AND UnidadeGestora.idFormaContabilizacao = " & enumFormaContabilizacao.enuDiversoOperacao
        Else
            sSQL = sSQL & "   AND UnidadeGestora.cdUnidadeGestora = " & glbCdUgCriacao
        End If

        Return supExisteSQL(sSQL, 512, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Checks each year from the signing year to parAteAno, skipping years before 2012 and years
    ''' whose LOA database is flagged with an error, and stops at the first year with a movement. A
    ''' signing year after parAteAno checks nothing and returns False.
    ''' </summary>
    Private Function funExisteMovimentoDividaExerciciosAnteriores(ByVal pardtAssinaturaContrato As Date, _
            ByVal parDivida As Integer, ByVal parUG As Integer, _
                ByVal parAteAno As Short, ByVal parDtVigencia As Date, Optional ByVal parConta As Integer = 0, Optional ByVal parVerificaEstorno As Boolean = True) As Boolean
        Dim iAno As Short

        For iAno = Year(pardtAssinaturaContrato) To parAteAno
            If glbErroBancoLOA(CInt(Right(iAno, 2))) = 0 AndAlso iAno >= 2012 Then
                If funExisteMovimentoDividaExercicio(parDivida, parUG, iAno, parDtVigencia, parConta, parVerificaEstorno) = True Then
                    funExisteMovimentoDividaExerciciosAnteriores = True
                    Exit Function
                End If
            End If
        Next
        funExisteMovimentoDividaExerciciosAnteriores = False
    End Function

    'sub que verifica se o código informado já foi utilizado no grupo ou não
    Private Sub subExisteCodigoSelecionado(ByRef parCodigoSelecionado As Integer, ByVal parUG As Integer, Optional ByVal parMostraMsg As Boolean = True)
        Dim newCodigo As Integer
        Dim SQL As String = "         Select cdDividaFundada "
        Dim rstDivida As New clsContainer

            SQL = SQL & "  From PPADividaFundada DF " _
                  & " where cdGrupoUnidadeGestora = " & parUG _
                  & "   and cdDividaFundada = " & parCodigoSelecionado _
                  & "  AND DF.dtVigencia = (Select MAX(dtVigencia) " _
                  & "                         FROM PPADividaFundada  PDF " _
                  & "                        WHERE PDF.cdGrupoUnidadeGestora = DF.cdGrupoUnidadeGestora " _
                  & "                          AND PDF.cdDividaFundada = DF.cdDividaFundada " _
                  & "                          AND PDF.dtVigencia <= " & funSQLAjustaData(glbDtMovimento) & " )"

            ' The next code is computed before the existence check, so it is ready whether or not
            ' it is needed. Its False return above 99999 is ignored here, leaving the limit check
            ' to funGravaDivida.
            funRetornaProximoCodigo(parUG, newCodigo, False)
            CarregaSQL_PA(SQL, rstDivida, False)
            If rstDivida.Count > 0 Then
                'Se o código Ultrapasou o limite não valida, rotina de gravação  vai tratar
                If newCodigo < 99999 Then
                    If parMostraMsg Then supSMsgBox("O código da dívida: " & CStr(parCodigoSelecionado) & " já foi utilizado, código da dívida alterado para: " & CStr(newCodigo), vbInformation)
                End If

                parCodigoSelecionado = newCodigo
            End If

    End Sub

    'retorna true se a conta contábil já está sendo utilizada por outra divida
    Public Function funContaJaUtilizada(ByVal parContaContabil As Integer, ByVal parCdDividaFundadaSelecionada As Integer, ByVal parTipoConta As Short, ByVal parcdGrupoUnidadeGestora As Short) As Boolean
        Dim rstCodConta As New clsContainer
        Dim selectedLineUsandoIt As Integer
        Dim strConta As String
        If parContaContabil = 0 Then
            funContaJaUtilizada = False
            Exit Function
        End If

        If parTipoConta = 1 Then
            strConta = "do Passivo Não Circulante"
        Else
            strConta = "do Passivo Circulante"
        End If
        CarregaSQL_PA("          Select cdDividaFundada " & _
                      " From PPADividaFundada " & _
                      " Where (cdContaContabilPassivoNaoCirculante =  " & parContaContabil & _
                        "   or cdContaContabilPassivoCirculante =  " & parContaContabil & ")" & _
                      " and cdDividaFundada <>  " & parCdDividaFundadaSelecionada & _
                      " AND cdGrupoUnidadeGestora = " & CStr(parcdGrupoUnidadeGestora), _
                      rstCodConta, False)

        ' A positive code in the first row means another debt already uses the account; that code
        ' is shown in the message.
        selectedLineUsandoIt = rstCodConta.FieldByName("cdDividaFundada").asInteger
        If selectedLineUsandoIt > 0 Then
            supSMsgBox("Conta contábil " & strConta & " já utilizada para a Dívida Fundada de código: " & CStr(selectedLineUsandoIt), vbInformation)
            funContaJaUtilizada = True
        Else
            funContaJaUtilizada = False
        End If

    End Function

    'Função que retorna o próximo código a ser utilizado
    Public Function funRetornaProximoCodigo(ByVal parUG As Integer, ByRef parProximoCodigo As Integer, Optional ByVal parMostraMsg As Boolean = True) As Boolean
        Dim SQL As String = "SELECT COALESCE(Max(cdDividaFundada), 0) cdDividaFundada"
        Dim rstProximoCodigo As New clsContainer

        SQL = SQL & " FROM PPADividaFundada"
        ' The mapping view is read from the CPE database named by glbPrefixoSql and the year of
        ' glbDtMovimento. If group 5 holds UGs 10 and 11 and UG 11 is also in group 7, groups 5
        ' and 7 are both scanned.
        SQL = SQL & " WHERE  cdGrupoUnidadeGestora IN (SELECT GUP.cdGrupoUnidadeGestora"
        SQL = SQL & "                                      FROM   " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".dbo.DATAVIEW_GRUPO_UG_MAP GUP"
        SQL = SQL & "                                      WHERE  GUP.cdUnidadeGestora IN ((SELECT GUP2.cdUnidadeGestora"
        SQL = SQL & "                                                                          FROM   " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".dbo.DATAVIEW_GRUPO_UG_MAP GUP2"
        SQL = SQL & "                                                                          WHERE  GUP2.cdGrupoUnidadeGestora = " & parUG & ")))"

        CarregaSQL_PA(SQL, rstProximoCodigo, False)
        parProximoCodigo = rstProximoCodigo.FieldByName("cdDividaFundada").asInteger + 1
        funRetornaProximoCodigo = True
        If parProximoCodigo > 99999 Then
            funRetornaProximoCodigo = False
            If parMostraMsg = True Then supSMsgBox("O código gerado ultrapassou o limite permitido (100000) " & _
                                        "é necessário informar manualmente um código válido!", vbInformation)
        End If
    End Function

    ''' <summary>
    ''' Deletes the loaded debt inside an open transaction. The code must not be 0, and the debt
    ''' must have no movement in any year. The consolidated row is removed first, and the debt row
    ''' is deleted only if that step succeeds.
    ''' </summary>
    Public Function funExcluiDivida() As Boolean
        'fazer pesquisa neste ano e anteriores se tem movimento para esta dívida, Se tiver não pode excluir

        If Not glbInTransacao Then
            supSMsgBox("A exclusão da dívida só poderá ocorrer dentro de uma transação!", vbInformation)
            Exit Function
        End If

        If Me.glfServicoDB.Data.FieldByName("cdDividaFundada").asInteger = 0 Then
            supSMsgBox("Selecione um código válido para exclusão!", vbInformation)
            Exit Function
        End If


        ' The arguments pass the group, the vigência, no account, parVerificaEstorno False so
        ' reversed movements still count, and parExclusao True to skip the prior-year balance
        ' test. Earlier years are still searched.
        If funExisteMovimentoDivida(Me.glfServicoDB.Data.FieldByName("cdGrupoUnidadeGestora").asInteger, Me.glfServicoDB.Data.FieldByName("dtvigencia").asDate, 0, False, , True) Then
            supSMsgBox("A dívida selecionada já possui movimentação, não é possível excluir.", vbInformation)
            Exit Function
        End If

        ' Uses the current type and account, since on a delete the loaded values are the ones
        ' stored.
        If funGravaExcluiDividaRF(False, Me.glfServicoDB.Data.FieldByName("idTipoDivida").asInteger, Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoNaoCirculante").asInteger, glfIdTipoRFAnterior) Then
            Me.glfServicoDB.Servico = enumContainerDBServico.enuDelete
            Me.glfServicoDB.Executar()
            funExcluiDivida = True
        End If

    End Function

    ''' <summary>
    ''' For non-mobiliária debts, blocks the removal while a RelLRFDividaConsol row with idTipo 4
    ''' exists for the same poder, type and non-current account. Mobiliária debts always pass.
    ''' </summary>
    Private Function funValidaExclusaoDividaRF() As Boolean
        Dim SQL As String = ""
        Dim rstDivida As New clsContainer

        If Me.glfServicoDB.Data.FieldByName("idTipoDivida").asInteger <> enumTipoDivida.enuTipoDivida_DividaMobiliaria Then
            SQL = "Select * From RelLRFDividaConsol "
            If InInt(Me.glfServicoDB.Data.FieldByName("cdGrupoUnidadeGestora").asInteger, glbUGRPPS) Then
                SQL = SQL & " WHERE idPoder = 9"
            Else
                SQL = SQL & " Where idPoder = 1"
            End If
            SQL = SQL & " AND idTipo = 4"
            SQL = SQL & " AND idNivel = " & Me.glfServicoDB.Data.FieldByName("idTipoDivida").asInteger
            SQL = SQL & " AND cdContaContabil  = " & Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoNaoCirculante").asInteger
            CarregaSQL_Mvto(SQL, rstDivida, False)

            If Not rstDivida.EOF Then
                supSMsgBox("Conta cadastrada no Passivo Reconhecido na Tabela de Dívida consolidada do GARMETIX RF. Deve-se excluir primeiro do Passivo Reconhecido antes de continuar.", vbExclamation)
                Exit Function
            End If
        End If

        funValidaExclusaoDividaRF = True

    End Function

    'retorna o saldo da divida
    Public Function funSaldoDivida(ByVal pardtMovimento As Date, Optional ByVal parCdGrupoUG As Integer = 0, Optional ByVal parCdContaNaoCirculante As Integer = 0, Optional ByVal parCdContaCirculante As Integer = 0, Optional ByVal parNrSequenciaDesconsiderar As Integer = 0) As Decimal
        Dim UGs As String = ""
        Dim rstUG As New clsContainer

        If parCdGrupoUG > 0 Then Me.glfServicoDB.Data.FieldByName("cdGrupoUnidadeGestora").asInteger = parCdGrupoUG
        If parCdContaCirculante > 0 Then Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoCirculante").asInteger = parCdContaCirculante
        If parCdContaNaoCirculante > 0 Then Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoNaoCirculante").asInteger = parCdContaNaoCirculante

        Me.clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = Me.glfServicoDB.Data.FieldByName("cdGrupoUnidadeGestora").asInteger
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
        UGs = Replace(clsGrupoUnidadeGestora.inGrupoUnidadeGestora, "(", "")
        UGs = Replace(UGs, ")", "")
        ' Each comma-separated UG becomes a row that is iterated below. Two UGs lead to four calls
        ' to fugCalculaSaldoContabil.
        rstUG.SplitS("cdUnidadeGestora", ",", UGs)

        funSaldoDivida = 0

        rstUG.MoveFirst()
        Do While Not rstUG.EOF
            funSaldoDivida = funSaldoDivida + fugCalculaSaldoContabil(rstUG.FieldByName("cdUnidadeGestora").asInteger, Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoNaoCirculante").asInteger, pardtMovimento, parNrSequenciaDesconsiderar, False)
            funSaldoDivida = funSaldoDivida + fugCalculaSaldoContabil(rstUG.FieldByName("cdUnidadeGestora").asInteger, Me.glfServicoDB.Data.FieldByName("cdContaContabilPassivoCirculante").asInteger, pardtMovimento, parNrSequenciaDesconsiderar, False)
            rstUG.MoveNext()
        Loop

    End Function

    ''' <summary>
    ''' Finds a debt in DATAVIEW_DIVIDA_FUNDADA that uses the account in either column, within any
    ''' group containing parCdUG, and returns its code in parcdDivida. When parSomenteAtiva is set,
    ''' rows are limited to idsituacao 0. parcdDivida is left unchanged when nothing is found or the
    ''' account is 0.
    ''' </summary>
    Public Function funContaDaDivida(ByVal parContaContabil As Integer, ByRef parcdDivida As Integer, ByVal parCdUG As Integer, Optional ByVal parSomenteAtiva As Boolean = False) As Boolean
        Dim selectedLineUsandoIt As Integer
        Dim SQL As String = ""
        Dim rstCodConta As New clsContainer

        If parContaContabil = 0 Then
            funContaDaDivida = False
            Exit Function
        End If

        SQL = "          Select cdDividaFundada "
        SQL = SQL & " From DATAVIEW_DIVIDA_FUNDADA "
        SQL = SQL & " Where (cdContaContabilPassivoNaoCirculante =  " & parContaContabil
        SQL = SQL & "   or cdContaContabilPassivoCirculante = " & parContaContabil & ")"
        SQL = SQL & " and  cdGrupoUnidadeGestora in (Select cdGrupoUnidadeGestora "
        SQL = SQL & "                               from DATAVIEW_GRUPO_UG_MAP "
        SQL = SQL & "                               where cdUnidadeGestora = " & parCdUG & ")"
        If parSomenteAtiva Then
            SQL = SQL & "  AND idsituacao = 0"
        End If

        CarregaSQL_Mvto(SQL, rstCodConta, False)

        ' A positive code in the first row counts as found; with several matches only that first
        ' code is returned.
        selectedLineUsandoIt = rstCodConta.FieldByName("cdDividaFundada").asInteger
        If selectedLineUsandoIt > 0 Then
            parcdDivida = selectedLineUsandoIt
            funContaDaDivida = True
        Else
            funContaDaDivida = False
        End If

    End Function

    ''' <summary>
    ''' Releases the record container and closes the LOA database opened in Class_Initialize_VB6.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        glfServicoDB = Nothing
        funFechaBancoDadosSQL_LOA()
    End Sub

    ''' <summary>
    ''' Every instance is set up through Class_Initialize_VB6 on construction, so the container and
    ''' the LOA database are ready before any method runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub


    ''' <summary>
    ''' Runs the termination steps and tells the garbage collector that no finalizer is needed.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Calls Class_Terminate_VB6 whatever the value of disposing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub


#End Region

End Class
