' Rebuilds the personnel-expense rows of RelLRFDespesaPessoal for the current exercise year, and
' reads expense lines together with their related destination source codes.
' subInsereGastosPessoal_2019 first deletes the year's rows for powers 1, 2 and 3 and then inserts
' a fresh set. It draws the expense natures from objGastosPessoal. Any database failure calls
' sugRollback and leaves the routine. ObterValoresGastosComPessoal maps its query rows onto
' Gastos_Com_Pessoal objects.
Imports System.Collections.Generic
Imports System.Linq
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio

Imports System.Windows.Forms
Partial Public Class frmAtualizacaoTabelasLRF
    Inherits SUControls.SUForm

    Friend Structure NivelNatureza
        Dim um As Short
        Dim dois As Short
        Dim tres As Short
        Dim quatro As Short
        Dim cinco As Short
        Dim seis As Short
    End Structure

    ''' <summary>
    ''' Runs only when chkGastosPessoal is checked. The expense natures come from
    ''' ObterNaturezaDespesa_GastosPessoal, and funVerificaTipoContaPessoal decides which of them
    ''' get rows.
    ''' </summary>
    Private Sub subInsereGastosPessoal_2019()

        Dim objGastosPessoal As New objGastosPessoal()
        Dim intTipoConta As Integer
        Dim objContainer As New clsContainerDB

        If chkGastosPessoal.Value Then

            ' The delete runs before the inserts, so running this again for the same year replaces
            ' the rows instead of duplicating them.
            Dim sql = "DELETE FROM RelLRFDespesaPessoal WHERE idPoder IN (1,2,3) AND idTipo = 1 AND dtAno = " & glbExercicio


            Dim vntRetorno As SULibrary.IContainer = New SULibrary.clsContainer()

            If (Not SULibrary.modSUSQL.supExecutaSQL(sql, enuCursorType.Default_Renamed, glbDatabaseMvtoODBC)) Then
                Call sugRollback()
                Exit Sub
            End If


            ' One insert container is reused for every row. Each loop pass overwrites its fields
            ' before executing.
            objContainer.Inicializar("RelLRFDespesaPessoal", enuBancoFinanceira.enuMovimento, enuCursorType.Default_Renamed)
            objContainer.Servico = enumContainerDBServico.enuInsert

            If (Not objGastosPessoal.ObterNaturezaDespesa_GastosPessoal(vntRetorno)) Then
                Call sugRollback()
                Exit Sub
            End If
            Do Until vntRetorno.EOF
                objContainer.Data.FieldByName("idPoder").AsInteger = 1
                objContainer.Data.FieldByName("idTipo").AsInteger = 1
                objContainer.Data.FieldByName("dtAno").AsInteger = glbExercicio
                objContainer.Data.FieldByName("idNaturezaDespesa").AsInteger = vntRetorno("idNaturezaDespesa").AsInteger
                objContainer.Data.FieldByName("cdNivel").AsString = Replace(vntRetorno("cdNaturezaDespesa").AsString, ".", "")

                intTipoConta = 0
                intTipoConta = objGastosPessoal.funVerificaTipoContaPessoal(vntRetorno("cdNaturezaDespesa").AsString)
                ' A nature whose account type comes back as 0 gets no row.
                If intTipoConta <> 0 Then
                    objContainer.Data.FieldByName("cdConta").AsInteger = intTipoConta

                    If Not objContainer.Executar Then
                        Call sugRollback()
                        Exit Sub
                    End If

                    ' The same field values are inserted again, once each for idPoder 2 and 3, so
                    ' each qualifying nature yields three rows that differ only in idPoder.
                    objContainer.Data.FieldByName("idPoder").AsInteger = 2

                    If Not objContainer.Executar Then
                        Call sugRollback()
                        Exit Sub
                    End If

                    objContainer.Data.FieldByName("idPoder").AsInteger = 3

                    If Not objContainer.Executar Then
                        Call sugRollback()
                        Exit Sub
                    End If

                End If

                vntRetorno.MoveNext()
            Loop

        End If

    End Sub

    ''' <summary>
    ''' Joins the expense view to the related destination-source view on the system resource source.
    ''' Only rows whose relationships are valid on January 1 of the exercise year are kept.
    ''' </summary>
    Private Function ObterValoresGastosComPessoal() As List(Of Gastos_Com_Pessoal)
        Dim txtsql As VBLibrary.AutoStringBuilder = "SELECT cdUnidadeGestora, cdDespesa, cdNaturezaDespesa, CODIGO_FONTE_DESTINACAO "
        txtsql += " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA INNER JOIN DATAVIEW_Fonte_Destinacao_Relacionada DFDR "
        txtsql += "   ON DATAVIEW_DESPESA_DESPESASECUNDARIA.cdFonteRecurso = DFDR.CD_FONTE_RECURSO_SISTEMA"

        ' When application codes are tracked per expense, the join must also match the application
        ' code. Otherwise any application matches.
        If glbidUtilizaAplicacao = enuidAplicacao.PorDespesas Then
            txtsql += " AND DATAVIEW_DESPESA_DESPESASECUNDARIA.cdAplicacaoTC = DFDR.CD_APLICACAO"
        End If

        ' Both the destination-source validity range and the relationship validity range must
        ' contain January 1 of glbExercicio.
        txtsql += " WHERE '01/01/" & glbExercicio & "' BETWEEN DFDR.DATA_INICIO_FONTE_DESTINACAO AND DFDR.DATA_FINAL_FONTE_DESTINACAO "
        txtsql += "   AND '01/01/" & glbExercicio & "' BETWEEN DFDR.DATA_INICIO_RELACIONAMENTO AND DFDR.DATA_FINAL_RELACIONAMENTO "
        txtsql += "   AND BASE_ORIGEM = 'N'"

        ' The selected column names match the property names of Gastos_Com_Pessoal, so each row
        ' maps onto one object.
        Dim ent = supEnumeraSQL(Of Gastos_Com_Pessoal)(txtsql, enuCursorType.Default_Renamed, glbDatabaseMvtoODBC)

        Return ent.ToList
    End Function

    ''' <summary>
    ''' Holds one result row of ObterValoresGastosComPessoal. Each property has the same name as a
    ''' selected column.
    ''' </summary>
    Public Class Gastos_Com_Pessoal
        Private _cdUnidadeGestora As Short
        Private _cdDespesa As Integer
        Private _cdNaturezaDespesa As String
        Private _CODIGO_FONTE_DESTINACAO As String

        Public Property cdUnidadeGestora() As Short
            Get
                Return _cdUnidadeGestora
            End Get
            Set(value As Short)
                _cdUnidadeGestora = value
            End Set
        End Property

        Public Property cdDespesa() As Integer
            Get
                Return _cdDespesa
            End Get
            Set(value As Integer)
                _cdDespesa = value
            End Set
        End Property

        Public Property cdNaturezaDespesa() As String
            Get
                Return _cdNaturezaDespesa
            End Get
            Set(value As String)
                _cdNaturezaDespesa = value
            End Set
        End Property

        Public Property CODIGO_FONTE_DESTINACAO() As String
            Get
                Return _CODIGO_FONTE_DESTINACAO
            End Get
            Set(value As String)
                _CODIGO_FONTE_DESTINACAO = value
            End Set
        End Property
    End Class

End Class
