' Computes the cronograma balance for one despesa and checks that a despesa code can be used in
' the LC tables. funSaldoCronograma runs a fixed chain of lookups: first the CP unidade gestora,
' then the despesa row or its secondary row, then the accounting account, and last the summed
' balance. Each step feeds its keys into the next query. It also writes the shared
' loccdOrgaoCronograma, loccdUnidadeCronograma and loccdDepartamentoCronograma values, which the
' final filter reads back. Where each query reads from depends on whether glbdtMovimento falls in
' 2013 or later. Both functions report errors in a message box and then return the value they had
' at that point.
#Region " Imports "

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.Strings
Imports VBLibrary.Conversion
Imports VBLibrary.FileSystem
Imports SULibrary
Imports SUControls
Imports SULibrary.modTelaAguarde
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.SQL.modCentral
Imports System.Data.SqlClient
#End Region

Partial Public Module modCPLIBINT

#Region " Variáveis, classes e tipos"

#End Region

#Region " Funçoes "

    ''' <summary>
    ''' Returns 0 unless every lookup succeeds. parDtMesCronograma is ByRef, so turning 0 into 12
    ''' below also changes the caller's variable. parOpcaoMesCronograma picks the month filter: 0
    ''' means up to and including the month, 2 means after it, and any other value means exactly
    ''' that month.
    ''' </summary>
    Public Function funSaldoCronograma(ByVal parcdDespesa As Integer,
                                       ByVal parDtMesMovimento As Short,
                                       ByRef parDtMesCronograma As Short,
                                       ByVal parOpcaoMesCronograma As Short,
                                       ByVal parOpcaoMesMovimento As Short) As Decimal
        ' O Saldo Cronograma tem q achar pela chave da fornecedor na CP.
        Dim locSnpChaveLocal As DAORecordset
        Dim locSQL As String = ""
        Dim loccdUnidadeGestoraCP As Short
        Dim loccdUnidadeGestoraLC As Short
        Dim loccdNivel2ndCP As Short
        Dim loccdFonteCP As Integer
        Dim locContaContabil As Integer
        Dim loccdAplicacao As Integer
        Try
            ' Resets the shared cronograma keys so that levels not selected by
            ' glbidUtilizaCronograma stay 0 and no keys from an earlier call are left behind.
            loccdOrgaoCronograma = 0
            loccdUnidadeCronograma = 0
            loccdDepartamentoCronograma = 0

            ' Sets the default result so that every early exit or jump to Fim yields zero unless
            ' the final sum is reached.
            funSaldoCronograma = 0
            ' Takes the first unidade gestora, ordered by idTipoInstituicao and then by code. It
            ' is used only in the pre-2013 account filter, and it stays 0 if the table is empty.
            locSQL = "SELECT TOP 1 * FROM UnidadeGestora ORDER BY idTipoInstituicao, cdUnidadeGestora"
            If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSSomenteLeitura, locPlataformaCP, locSnpChaveLocal) Then
                Exit Function
            End If
            If Not locSnpChaveLocal.EOF Then
                loccdUnidadeGestoraCP = locSnpChaveLocal("cdUnidadeGestora").Value
            End If
            locSnpChaveLocal.Close()
            ' The 2013 test is repeated at every step, so the despesa, account and balance all
            ' come from the same generation of tables or views.
            If Year(glbdtMovimento) >= 2013 Then
                locSQL = "SELECT * FROM DATAVIEW_Despesa WHERE cdDespesa = " & parcdDespesa
            Else
                locSQL = "SELECT * FROM Despesa WHERE cdDespesa = " & parcdDespesa
            End If

            If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSSomenteLeitura, locPlataformaCP, locSnpChaveLocal) Then
                GoTo Fim
            End If

            ' When no primary despesa row exists, the code is searched as a secondary despesa
            ' instead. The row found there supplies the same key columns as the primary branch
            ' below.
            If locSnpChaveLocal.EOF Then
                locSnpChaveLocal.Close()
                'Existe a possibilidade da despesa ter sido desdobrada na contabilidade
                'caso nao exista apresenta a mensagem
                If Year(glbdtMovimento) >= 2013 Then
                    locSQL = "SELECT TOP 1 cdDespesa as cdDespesaSecundaria, * FROM DATAVIEW_DESPESA_DESPESASECUNDARIA WHERE cdDespesa = " & parcdDespesa
                Else
                    locSQL = "SELECT * FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & parcdDespesa
                End If

                If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSSomenteLeitura, locPlataformaCP, locSnpChaveLocal) Then
                    GoTo Fim
                Else
                    If locSnpChaveLocal.EOF Then
                        locSnpChaveLocal.Close()
                        supSMsgBox("Despesa não cadastrada na Contabilidade!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                        GoTo Fim
                    End If
                End If
                ' The group of expense comes from funRetornaNivel at level 2 of cdNaturezaDespesa
                ' from 2013 on, and from the stored cdCategoriaNivel2 column before that.
                loccdUnidadeGestoraLC = locSnpChaveLocal("cdUnidadeGestora").Value
                If Year(glbdtMovimento) >= 2013 Then
                    loccdNivel2ndCP = funRetornaNivel(locSnpChaveLocal("cdNaturezaDespesa").Value, 2)
                Else
                    loccdNivel2ndCP = locSnpChaveLocal("cdCategoriaNivel2").Value
                End If
                loccdFonteCP = locSnpChaveLocal("cdFonteRecurso").Value
                loccdAplicacao = locSnpChaveLocal("cdAplicacao").Value
                ' How many of the order, unit and department keys are copied depends on
                ' glbidUtilizaCronograma. The balance query below uses the same three-way choice,
                ' so a key that is left out here is also left out of the filter.
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                    loccdOrgaoCronograma = locSnpChaveLocal("cdOrgao").Value
                ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
                    loccdOrgaoCronograma = locSnpChaveLocal("cdOrgao").Value
                    loccdUnidadeCronograma = locSnpChaveLocal("cdunidade").Value
                ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    loccdOrgaoCronograma = locSnpChaveLocal("cdOrgao").Value
                    loccdUnidadeCronograma = locSnpChaveLocal("cdunidade").Value
                    loccdDepartamentoCronograma = locSnpChaveLocal("cddepartamento").Value
                End If
            Else
                'Verificacao de despesa desdobrada
                locSQL = "SELECT TOP 1 * FROM DespesaSecundaria WHERE cdDespesa = " & parcdDespesa
                ' No recordset argument is passed here, and the result is read from glbSnapShot
                ' instead. This query always uses the DespesaSecundaria table whatever the year.
                ' If any secondary row points to this primary despesa, the user is told to
                ' reimport and the result stays 0.
                If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSSomenteLeitura, locPlataformaCP) Then
                    GoTo Fim
                Else
                    If Not glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        locSnpChaveLocal.Close()
                        supSMsgBox("Despesa Desdobrada na Contabilidade, deverão ser importadas a Despesas da Contabilidade novamente!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                        GoTo Fim
                    End If
                End If
                glbSnapShot.Close()

                ' This reads the same columns as the secondary branch, but from the primary
                ' despesa row that is still open in locSnpChaveLocal.
                loccdUnidadeGestoraLC = locSnpChaveLocal("cdUnidadeGestora").Value
                If Year(glbdtMovimento) >= 2013 Then
                    loccdNivel2ndCP = funRetornaNivel(locSnpChaveLocal("cdNaturezaDespesa").Value, 2)
                Else
                    loccdNivel2ndCP = locSnpChaveLocal("cdCategoriaNivel2").Value
                End If
                loccdFonteCP = locSnpChaveLocal("cdFonteRecurso").Value
                loccdAplicacao = locSnpChaveLocal("cdAplicacao").Value
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                    loccdOrgaoCronograma = locSnpChaveLocal("cdOrgao").Value
                ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
                    loccdOrgaoCronograma = locSnpChaveLocal("cdOrgao").Value
                    loccdUnidadeCronograma = locSnpChaveLocal("cdunidade").Value
                ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    loccdOrgaoCronograma = locSnpChaveLocal("cdOrgao").Value
                    loccdUnidadeCronograma = locSnpChaveLocal("cdunidade").Value
                    loccdDepartamentoCronograma = locSnpChaveLocal("cddepartamento").Value
                End If
                locSnpChaveLocal.Close()
            End If

            ' From 2013 on, the account query comes from funMontaSqlContaCronograma and runs
            ' against glbDatabasePA. Before that, it is built inline against glbDatabaseCP: active
            ' ('A') accounts whose level starts with the given prefix, linked to the LC unidade
            ' gestora or to 9999, and belonging to the CP unidade gestora.
            If Year(glbdtMovimento) >= 2013 Then
                locSQL = funMontaSqlContaCronograma()
                If Not supCreateRecordset(locSQL, 0, glbDatabasePA, glbDatabasePAODBC, TipoRecordset.RSSomenteLeitura, locPlataformaCP, locSnpChaveLocal) Then GoTo Fim

            Else
                locSQL = "SELECT cdnivelcontabil, cdcontacontabil FROM ContaContabil"
                locSQL = locSQL & " WHERE Mid(cdNivelContabil, 1, 9) = 193110102"
                locSQL = locSQL & " AND idContaContabil = 'A'"
                locSQL = locSQL & " AND (cdUGVinculada = " & loccdUnidadeGestoraLC
                locSQL = locSQL & " OR cdUGVinculada = 9999)"
                locSQL = locSQL & " AND cdUnidadeGestora = " & loccdUnidadeGestoraCP
                locSQL = locSQL & " ORDER BY cdnivelcontabil"

                If Not supCreateRecordset(locSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.RSSomenteLeitura, locPlataformaCP, locSnpChaveLocal) Then GoTo Fim
            End If

            ' Only the first row is used, which is the lowest cdnivelcontabil in the pre-2013
            ' query. With no rows the account stays 0, and the balance is then filtered on account
            ' 0.
            If Not locSnpChaveLocal.EOF Then locContaContabil = locSnpChaveLocal("cdContaContabil").Value

            locSnpChaveLocal.Close()

            ' A month of 0 is read as December. For example, with 0 and option 0 the filter
            ' becomes dtMesCronograma <= 12, so the whole year is summed.
            If parDtMesCronograma = 0 Then
                parDtMesCronograma = 12
            End If
            ' The view already holds a net vlSaldo. The old table stores both sides, so a debit of
            ' 500 with a credit of 200 adds 300 to the sum.
            If Year(glbdtMovimento) >= 2013 Then
                locSQL = "SELECT SUM(vlSaldo) AS Saldo"
                locSQL = locSQL & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO"
            Else
                locSQL = "SELECT SUM(vldebito - vlcredito) AS Saldo"
                locSQL = locSQL & " FROM SaldoCronograma"
            End If
            locSQL = locSQL & " WHERE cdUnidadeGestora = " & loccdUnidadeGestoraLC
            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                locSQL = locSQL & " AND cdOrgao = " & loccdOrgaoCronograma
            ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
                locSQL = locSQL & " AND cdOrgao = " & loccdOrgaoCronograma
                locSQL = locSQL & " AND cdUnidade = " & loccdUnidadeCronograma
            ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                locSQL = locSQL & " AND cdOrgao = " & loccdOrgaoCronograma
                locSQL = locSQL & " AND cdUnidade = " & loccdUnidadeCronograma
                locSQL = locSQL & " AND cdDepartamento = " & loccdDepartamentoCronograma
            End If
            locSQL = locSQL & " AND cdFonteRecurso = " & loccdFonteCP
            locSQL = locSQL & " AND cdAplicacao = " & loccdAplicacao
            locSQL = locSQL & " AND cdGrupoDespesa = " & loccdNivel2ndCP
            locSQL = locSQL & " AND cdcontacontabil = " & locContaContabil
            ' Example: with month 3, option 0 sums months 1 to 3, option 2 sums months 4 to 12,
            ' and option 1 sums only month 3.
            If parOpcaoMesCronograma = 0 Then
                locSQL = locSQL & " AND dtMesCronograma <= " & parDtMesCronograma
            ElseIf parOpcaoMesCronograma = 2 Then
                locSQL = locSQL & " AND dtMesCronograma > " & parDtMesCronograma
            Else
                locSQL = locSQL & " AND dtMesCronograma = " & parDtMesCronograma
            End If

            If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSSomenteLeitura, locPlataformaCP, locSnpChaveLocal) Then GoTo Fim

            ' SUM over no matching rows returns NULL, which is turned into 0 here so the caller
            ' always gets a number.
            funSaldoCronograma = If(IsNull(locSnpChaveLocal("saldo").Value), 0, locSnpChaveLocal("saldo").Value)

            locSnpChaveLocal.Close()

' Every failed lookup jumps here and leaves the Try with the result still at 0.
Fim:

        Catch Excecao As Exception
            ' Errors are translated and shown, and the function returns whatever result was
            ' assigned before the error, normally 0.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Returns -1 (True) when the despesa can be used and 0 otherwise. The untyped parameters go
    ''' through Val, so a non-numeric value becomes 0. It uses the shared glbSQL and snpDespesa. It
    ''' succeeds when the code is a primary despesa of that unidade gestora with no secondary rows,
    ''' or when it exists only as a cdDespesaSecundaria.
    ''' </summary>
    Private Function funVerificaDespesaLC(ByVal parUG, ByVal parDespesa) As Short
        ' Verifica se a despesa existe no LC.
        ' Caso exista apenas na tabela despesa secundaria, significa que a despesa nao pode ser inserida, 
        ' pois senao as despesas inseridas da Contabilidade podem ficar com valores totais diferentes.

        Dim locSnpChaveLocal As DAORecordset

        Try
            ' Starts at 0 so that every Exit Function or caught error reports failure.
            funVerificaDespesaLC = 0

            glbSQL = "SELECT cdDespesa FROM Despesa "
            glbSQL &= " WHERE cdUnidadeGestora = " & Val(parUG)
            glbSQL = glbSQL & " AND cdDespesa = " & Val(parDespesa)
            ' Recordset type 2 and glbPlataforma are used here, unlike funSaldoCronograma, which
            ' passes RSSomenteLeitura and locPlataformaCP.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpDespesa) Then
                Exit Function
            End If

            ' No primary row for this unidade gestora, so the code is tried as a secondary despesa
            ' code. Finding it there lets the flow continue to the success path.
            If snpDespesa.EOF Then
                snpDespesa.Close()

                glbSQL = "SELECT cdDespesa FROM DespesaSecundaria "
                glbSQL &= " WHERE cdUnidadeGestora = " & Val(parUG)
                glbSQL = glbSQL & " And cdDespesaSecundaria = " & Val(parDespesa)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpDespesa) Then
                    Exit Function
                End If

                If snpDespesa.EOF Then
                    supSMsgBox("Despesa não cadastrada!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    snpDespesa.Close()
                    Exit Function
                End If

            Else
                'Verifica se a despesa existente no LC foi desdobrada na CP
                'indicacao de erro. Nao pode existir a despesa cadastrada e desdobrada
                glbSQL = "SELECT cdDespesa FROM DespesaSecundaria "
                glbSQL &= " WHERE cdUnidadeGestora = " & Val(parUG)
                glbSQL = glbSQL & " AND cdDespesa = " & Val(parDespesa)
                ' A primary despesa that also has DespesaSecundaria rows pointing to it must be
                ' entered through one of those rows. The user is told so and the function returns
                ' 0.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, locSnpChaveLocal) Then
                    Exit Function
                End If

                If Not locSnpChaveLocal.EOF Then

                    supSMsgBox("Obrigatório informar um Desdobramento da Despesa!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)

                    snpDespesa.Close()
                    locSnpChaveLocal.Close()

                    Exit Function

                Else
                    locSnpChaveLocal.Close()
                End If

            End If
            ' Both successful branches reach this point with snpDespesa still open, and it is
            ' closed here before success is signalled.
            snpDespesa.Close()

            funVerificaDespesaLC = -1

        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try
    End Function

#End Region

End Module
