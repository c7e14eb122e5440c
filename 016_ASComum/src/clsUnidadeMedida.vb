' Wraps one row of UNIDADEMEDIDA held in a clsContainerDB, and its column properties read and
' write the container's current record. InicializaContainer empties the container and loads the
' record by code, or inserts a blank record for a new entry. Grava and GravaDireto first assign
' the next free code up to 9999 when the code is 0, then run an update-or-insert keyed on
' cdUnidadeMedida. funValidaSigla checks that a sigla is unique before saving, and Exclui deletes
' by the same key. The constructor binds the container to the table, and Dispose releases it.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsUnidadeMedida
    Implements IDisposable

    ''' <summary>
    ''' Holds the record; every column property below goes through cInfo.Data.
    ''' </summary>
    Private cInfo As New clsContainerDB
    Private cSistema As clsSistema

    Private Sub Class_Initialize_VB6()
        cInfo.Inicializar("UNIDADEMEDIDA", enuBancoSuprimentos.Banco_ODBC)
    End Sub

#Region "Dependencias"

    ''' <summary>
    ''' When no clsSistema was set, the getter shows a warning and returns Nothing. Inside a Get,
    ''' assigning to the property name sets its return value.
    ''' </summary>
    Public Property Sistema As clsSistema
        Get
            If cSistema Is Nothing Then
                supSMsgBox("Atenção. Não foram informadas as dependências [clsSistema] para utilização deste recurso [clsUnidadeMedida].", vbExclamation)
            Else
                Sistema = cSistema
            End If
        End Get
        Set(vSistema As clsSistema)
            cSistema = vSistema
        End Set
    End Property

#End Region

    Public Property cdUnidadeMedida As Integer
        Get
            cdUnidadeMedida = cInfo.Data.FieldByName("cdUnidadeMedida").AsInteger
        End Get
        Set(ByVal RHS As Integer)
            cInfo.Data.FieldByName("cdUnidadeMedida").AsInteger = RHS
        End Set
    End Property

    Public Property dsUnidadeMedida As String
        Get
            dsUnidadeMedida = cInfo.Data.FieldByName("dsUnidadeMedida").AsString
        End Get
        Set(ByVal RHS As String)
            cInfo.Data.FieldByName("dsUnidadeMedida").AsString = RHS
        End Set
    End Property

    Public Property sgUnidadeMedida As String
        Get
            sgUnidadeMedida = cInfo.Data.FieldByName("sgUnidadeMedida").AsString
        End Get
        Set(ByVal RHS As String)
            cInfo.Data.FieldByName("sgUnidadeMedida").AsString = RHS
        End Set
    End Property

    ''' <summary>
    ''' Tolerates a table without this column: the getter returns 0 and the setter does nothing.
    ''' </summary>
    Public Property cdTipoDeslocamentoTCE As Int16
        Get
            If cInfo.Data.FieldExists("cdTipoDeslocamentoTCE") Then
                cdTipoDeslocamentoTCE = CShort(cInfo.Data.FieldByName("cdTipoDeslocamentoTCE").AsInteger)
            Else
                cdTipoDeslocamentoTCE = 0
            End If
        End Get
        Set(vcdTipoDeslocamentoTCE As Int16)
            If cInfo.Data.FieldExists("cdTipoDeslocamentoTCE") Then
                cInfo.Data.FieldByName("cdTipoDeslocamentoTCE").AsInteger = vcdTipoDeslocamentoTCE
            End If
        End Set
    End Property

    Public Property FK_Unidade_Medida_TCE() As Integer
        Get
            FK_Unidade_Medida_TCE = cInfo.Data.FieldByName("FK_Unidade_Medida_TCE").AsInteger
        End Get
        Set(value As Integer)
            cInfo.Data.FieldByName("FK_Unidade_Medida_TCE").AsInteger = value
        End Set
    End Property

    Private Sub Class_Terminate_VB6()
        cInfo = Nothing
    End Sub

    ''' <summary>
    ''' Code 0 normally finds no row, so a blank record is inserted for a new entry and the result
    ''' is True. A positive code that is not found returns False, with an optional message; for
    ''' example, 12 with no row 12 gives False.
    ''' </summary>
    Public Function InicializaContainer(Optional ByVal parCdUnidadeMedida As Int16 = 0, Optional ByVal parMostraMensagem As Boolean = False) As Boolean

        Dim sql As String = ""

        sql = sql & "SELECT * FROM UNIDADEMEDIDA "
        InicializaContainer = False

        cInfo.Data.DeleteAll()
        cInfo.Data.DeleteFields()

        sql = sql & " WHERE cdUnidadeMedida = " & parCdUnidadeMedida

        cInfo.Data.LoadFromSQL(sql)

        If cInfo.Data.EOF Then
            If parCdUnidadeMedida > 0 Then
                If parMostraMensagem Then supSMsgBox("Unidade de Medida inexistente.", vbExclamation)
                GoTo finaliza
            End If
            cInfo.Data.Insert()
        End If

        InicializaContainer = True

finaliza:

    End Function

    Public Function funValidaSigla(ByVal parSGUnidadeMedida As String, Optional ByVal parMostraMensagem As Boolean = False) As Boolean

        Dim sql As String = "SELECT * FROM UnidadeMedida "
        Dim Rst As DAORecordset

        funValidaSigla = False
        ' Both sides are upper-cased, so "kg" and "KG" count as the same sigla.
        sql = sql & " WHERE Ucase(sgUnidadeMedida) = '" & Replace(UCase(parSGUnidadeMedida), "'", "''") & "'"

        ' When editing an existing record, that record is excluded so it does not clash with its
        ' own sigla.
        If cdUnidadeMedida > 0 Then
            sql = sql & " AND cdUnidadeMedida <> " & cdUnidadeMedida
        End If

        ' If the recordset cannot be created, the result stays False.
        If Not supCreateRecordset(sql, 0, glbDataBase, glbDataBaseODBC, T_SNAPSHOT, glbPlataforma, Rst) Then GoTo finaliza

        If Not Rst.EOF Then
            If parMostraMensagem Then
                supSMsgBox("Já existe uma Unidade de Medida com esta sigla, favor digite outra sigla.", vbExclamation)
            End If
            Rst.Close()
            GoTo finaliza
        End If

        Rst.Close()

        funValidaSigla = True

finaliza:

    End Function

    ''' <summary>
    ''' Works like Grava but interrupts through LancaMsgInterrupcao instead of returning a message.
    ''' </summary>
    Public Sub GravaDireto()

        If cdUnidadeMedida = 0 Then
            ' The code must be set before Executar, because CamposChave makes it the key of the
            ' update-or-insert.
            cdUnidadeMedida = fugRetornaProximoCodigoDisponivel(9999)
            If cdUnidadeMedida = 0 Then
                LancaMsgInterrupcao("Não existem mais códigos automáticos disponíveis.")
            End If
        End If

        cInfo.Servico = enumContainerDBServico.enuUpdateInsert
        cInfo.CamposChave = "cdUnidadeMedida"

        If Not cInfo.Executar(True) Then
            LancaMsgInterrupcao("Não foi possível efetuar a operação.")
        End If

    End Sub

    ''' <summary>
    ''' Returns False with the reason in parRetorno; an exception is translated through
    ''' supRetornaErroTraduzido.
    ''' </summary>
    Public Function Grava(ByRef parRetorno As String) As Boolean
        Grava = False

        Try
            If cdUnidadeMedida = 0 Then
                cdUnidadeMedida = fugRetornaProximoCodigoDisponivel(9999)
                If cdUnidadeMedida = 0 Then
                    parRetorno = "Não existem mais códigos automáticos disponíveis."
                    GoTo finaliza
                End If
            End If

            cInfo.Servico = enumContainerDBServico.enuUpdateInsert
            cInfo.CamposChave = "cdUnidadeMedida"

            If Not cInfo.Executar(True) Then
                parRetorno = "Não foi possível efetuar a operação."
                GoTo finaliza
            End If

            Grava = True

        Catch ex As Exception
            parRetorno = supRetornaErroTraduzido(Err)
        End Try

finaliza:

    End Function

    ''' <summary>
    ''' Deletes the container's current record by cdUnidadeMedida; errors are translated into
    ''' parRetorno.
    ''' </summary>
    Public Function Exclui(ByRef parRetorno As String) As Boolean
        On Error GoTo TrataErro
        Exclui = False


        cInfo.Servico = enumContainerDBServico.enuDelete
        cInfo.CamposChave = "cdUnidadeMedida"

        If Not cInfo.Executar(True) Then
            parRetorno = "Não foi possível efetuar a operação."
            Exit Function
        End If

        Exclui = True

        Exit Function
TrataErro:
        parRetorno = supRetornaErroTraduzido(Err)
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Returns one more than the smallest code whose successor does not exist. With codes 1, 2, 3
    ''' and 5 the candidates are 3 and 5, so the result is 4.
    ''' </summary>
    Public Shared Function fugRetornaProximoCodigoDisponivel(Optional ByVal parMaximo As Integer = 0) As Integer
        On Error GoTo TrataErro
        Dim sql As String = "SELECT MIN(U.cdUnidadeMedida) + 1 AS NextID "
        Dim Rst As DAORecordset
        fugRetornaProximoCodigoDisponivel = 0

        sql = sql & "   FROM UNIDADEMEDIDA U "
        sql = sql & "  WHERE NOT EXISTS (SELECT NULL"
        sql = sql & "                      FROM UNIDADEMEDIDA U2"
        sql = sql & "                     WHERE U2.cdUnidadeMedida = U.cdUnidadeMedida + 1 "
        ' With parMaximo 9999 and every code from 1 to 9999 in use, 9999 counts as having no
        ' successor, NextID becomes 10000, and the check further down makes the result 0.
        If parMaximo <> 0 Then
            sql = sql & "                    AND U2.cdUnidadeMedida <= " & parMaximo
            sql = sql & "                ) "
            sql = sql & " AND U.cdUnidadeMedida <= " & parMaximo
        Else
            sql = sql & "                ) "
        End If

        If Not supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, T_SNAPSHOT, glbPlataforma, Rst) Then Exit Function

        If Not Rst.EOF Then
            ' NextID is Null when no code qualifies, for example on an empty table, and then 1 is
            ' returned.
            If IsNull(Rst("NextID")) Then
                fugRetornaProximoCodigoDisponivel = 1
            Else
                If Rst("NextID").Value < 10000 Then
                    fugRetornaProximoCodigoDisponivel = CInt(Rst("NextID").Value)
                End If
            End If
        End If

        Rst.Close()

        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' The three column names, headings and the select list describe the same three fields, with
    ''' the lookup returning cdUnidadeMedida.
    ''' </summary>
    Public Sub ConsultaTabela()

        glbConnect = glbDataBaseODBC.Connect

        glbTituloConsulta = "Unidade Medida"
        glbNomeTabela = ""
        glbCampo = "cdUnidadeMedida sgUnidadeMedida dsUnidadeMedida"
        glbNomeColunas = "[Código] [Sigla] [Descrição]"
        glbTamanhoColunas = ""
        glbRetorno = "cdUnidadeMedida"
        glbSQL = "SELECT cdUnidadeMedida, dsUnidadeMedida, sgUnidadeMedida FROM UnidadeMedida where dsUnidadeMedida @ ORDER BY dsUnidadeMedida"

        supConsultaTabela2("SOMENTEPADRAO", glbSQL, 0, Nothing)

    End Sub

#Region "IDisposable"

    ''' <summary>
    ''' Binds the container to UNIDADEMEDIDA over ODBC before any property is used.
    ''' </summary>
    Public Sub New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Releases cInfo whatever the value of disposing; any property access after this fails.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Visual Basic não tem nenhum estado desfazível.
        Call Class_Terminate_VB6()
    End Sub

    ' Isto o código adicionado por Visual Basic para implementar corretamente o padrão descartável.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código; coloque código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
