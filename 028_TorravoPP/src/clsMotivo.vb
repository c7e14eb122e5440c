' Reads, saves and lists reason records in the MOTIVO table. Inicializa looks a row up by its code
' and loads the code, description and ID. Grava inserts when ID is 0 and updates by ID otherwise,
' so loading a row first turns a save into an update. ConsultaF2Motivo opens a grid lookup through
' clsConsultaF2, and ValidaMotivoDigitado wraps Inicializa to report an unknown code.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports VBLibrary
Imports VBLibrary.clsDataConst
Imports SULibrary

Imports [AS].Comum
Imports [AS].Comum.modXLIB
Imports [AS].Comum.clsConsultaF2.enuTipoConsultaF2
Imports [AS].Comum.modConstantes

Public Class clsMotivo


#Region "Membros de dados"

    Private glfcdMotivo As Short = 0
    Private glfdsMotivo As String = Nothing
    ''' <summary>
    ''' 0 marks a record not yet stored; Grava relies on it to choose INSERT over UPDATE.
    ''' </summary>
    Private glfID As Integer = 0

    Private glfConsultaF2 As clsConsultaF2

#End Region

#Region "Propriedades"

    Public Property cdMotivo As Short
        Get
            cdMotivo = glfcdMotivo
        End Get
        Set(ByVal Valor As Short)
            glfcdMotivo = Valor
        End Set
    End Property

    Public Property dsMotivo As String
        Get
            dsMotivo = glfdsMotivo
        End Get
        Set(ByVal Valor As String)
            glfdsMotivo = Valor
        End Set
    End Property

    Public Property ID As Integer
        Get
            ID = glfID
        End Get
        Set(ByVal Valor As Integer)
            glfID = Valor
        End Set
    End Property
#End Region

#Region "Métodos"

    ''' <summary>
    ''' Returns False when the SQL fails or raises. After an insert it reads the new ID back with
    ''' fugRetornaId, so a second Grava on the same object updates that row instead of inserting
    ''' again.
    ''' </summary>
    Public Function Grava() As Boolean

        Dim mstrSQL As String ''string que armazenará o SQL

        Grava = False

        Try

            mstrSQL = Nothing

            If glfID = 0 Then
                'Novo Registro, insere
                mstrSQL &= " INSERT INTO MOTIVO("
                mstrSQL &= " cdMotivo,"
                mstrSQL &= " dsMotivo)"

                mstrSQL &= " VALUES ("
                mstrSQL &= glfcdMotivo & ","
                ' The description goes through fugAjustaCampoSQL before concatenation, while the
                ' numeric code is concatenated directly.
                mstrSQL &= fugAjustaCampoSQL(glfdsMotivo, CType(5, enuContainerDataType), False) & ")"

                If Not supExecutaSQL(mstrSQL, 0, Nothing) Then
                    Exit Function
                Else
                    'Chamada para retorno de Id

                    glfID = fugRetornaId("ID")
                End If
            Else
                'Registro já cadastrado
                'Efetua UPDATE
                mstrSQL &= " UPDATE MOTIVO SET"
                mstrSQL &= " cdMotivo = " & glfcdMotivo & ","
                mstrSQL &= " dsMotivo = " & fugAjustaCampoSQL(glfdsMotivo, CType(5, enuContainerDataType), False)
                ' The update matches on ID, so the row's cdMotivo itself can be changed.
                mstrSQL &= " WHERE ID = " & glfID

                If Not supExecutaSQL(mstrSQL, 0, Nothing) Then

                    'retorna mensagem de erro
                    Exit Function
                End If

            End If

            'Retorna
            Grava = True

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Searches by cdMotivo, not by ID, and returns True when a row exists; with no row, the fields
    ''' keep their previous values.
    ''' </summary>
    Public Function Inicializa(ByVal pcdMotivo As Short) As Boolean


        Dim mblnAchou As Boolean = False
        Dim mrecMotivo As DAORecordset

        Try
            'Prepara SQL
            If Not supConsultaSQL(
                "SELECT cdMotivo," &
                " dsMotivo," &
                " ID" &
                " FROM MOTIVO" &
                " WHERE cdMotivo = " & pcdMotivo, daSelect, glbDataBaseODBC,
                mrecMotivo) Then
                Exit Function
            End If

            'Verifica se encontrou registro
            If Not mrecMotivo.EOF Then

                'Endereça dados para as propriedades
                glfcdMotivo = mrecMotivo("cdMotivo").Value
                glfdsMotivo = mrecMotivo("dsMotivo").Value
                glfID = mrecMotivo("ID").Value

                mblnAchou = True

            End If

        Catch Exception As Exception
            supTrataErro(Err, ErrorToString())
            Exit Function
        End Try

        Inicializa = mblnAchou

    End Function
    Private Sub MontaConsultaf2()

        glfConsultaF2.TituloConsulta = "Histórico Padrão"
        glfConsultaF2.NomeTabela = ""
        ' The chosen row returns its CdMotivo, the value that Inicializa and ValidaMotivoDigitado
        ' accept.
        glfConsultaF2.Retorno = "CdMotivo"

    End Sub

    ''' <summary>
    ''' Lists every reason ordered by description. The lookup object is rebuilt on each call and
    ''' must exist before MontaConsultaf2 sets its title and return column.
    ''' </summary>
    Public Sub ConsultaF2Motivo()
        Dim mstrSQL As String

        mstrSQL = Nothing

        'Monta comando SQL para CONSULTAR
        mstrSQL &= "SELECT CdMotivo,DsMotivo FROM Motivo"
        mstrSQL &= " ORDER BY DsMotivo"

        'Monta a consulta F2
        glfConsultaF2 = New clsConsultaF2

        MontaConsultaf2()


        'Adiciona os campos da grid
        glfConsultaF2.AdicionaCampoLista("CdMotivo", "Código", 8, False, False)
        glfConsultaF2.AdicionaCampoLista("DsMotivo", "Descrição", 30, False, False)

        glfConsultaF2.SQL = mstrSQL
        glfConsultaF2.Largura = "6000"


        glfConsultaF2.ExecutaConsulta(enuF2Grid)

    End Sub
    ''' <summary>
    ''' Returns False with pMensagem set when the code is not found; on success the object is left
    ''' loaded with that reason.
    ''' </summary>
    Public Function ValidaMotivoDigitado(ByVal pcdMotivo As Short, ByRef pMensagem As String) As Boolean
        ValidaMotivoDigitado = False

        Try

            If Not Inicializa(pcdMotivo) Then
                pMensagem = "Motivo não cadastrado."
                Exit Function
            End If

            ValidaMotivoDigitado = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Function
        End Try

    End Function


#End Region

End Class
