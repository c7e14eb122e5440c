' Loads one row of the CODIGOAPLICACAO table into this object, found either by code plus year or
' by ID. It can also be loaded through an F2 lookup that lists a year's codes and reloads the
' object by the chosen ID. Every path builds a WHERE clause and hands it to Inicializa, which runs
' the SELECT through supConsultaSQL and copies the first row's columns into the fields. If no row
' matches or the query fails, the fields keep their current values, so on a fresh object
' cdAplicacao and ID stay 0. Exceptions are caught and passed to supTrataErro instead of reaching
' the caller.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports [AS].Comum


Public Class clsCodigoAplicacao


    ''' <summary>
    ''' The trailing numbers count the fields from 0 in the same order as the columns Inicializa
    ''' reads.
    ''' </summary>
    Dim glfcdAplicacao As Integer = 0 '0
    Dim glfidAplicacao As Short       '1
    Dim glfnmAplicacao As String      '2
    Dim glfidVariavel As Integer      '3
    Dim glfdtAno As Short             '4
    Dim glfID As Integer = 0          '5

    ''' <summary>
    ''' Leaves every field at its default, with cdAplicacao and ID at 0, for callers that fill the
    ''' properties themselves.
    ''' </summary>
    Public Sub New()
    End Sub


    'Construtor
    Public Sub New(pCdAplicacao As Integer, pAno As Short)
        Inicializa(String.Format("WHERE cdAplicacao = {0} AND dtAno = {1}", pCdAplicacao, pAno))
    End Sub

    'Construtor
    Public Sub New(pID As Integer?)
        ' For example, pID 42 produces "WHERE ID = 42", which Inicializa adds after its FROM line.
        Inicializa(String.Format("WHERE ID = {0}", pID))
    End Sub

    ''' <summary>
    ''' Shows only the codes of pAno, sorted by code. The dialog is tied to pFormChamador, and the
    ''' chosen row's ID then reloads this same instance.
    ''' </summary>
    Public Sub ConsultaF2(pAno As Short, ByRef pFormChamador As SUControls.SUForm)

        Dim oF2 = New Global.[AS].Comum.clsConsultaF2()
        Dim srtSql As New System.Text.StringBuilder(String.Empty)

        srtSql.AppendLine("SELECT CA.dtAno, CA.CdAplicacao, CA.nmAplicacao, CA.ID")
        srtSql.AppendLine("  FROM CodigoAplicacao CA")
        srtSql.AppendLine(String.Format(" WHERE CA.dtAno = {0}", pAno))
        srtSql.AppendLine(" order by CA.cdAplicacao")

        oF2.TituloConsulta = "Código de Aplicação"
        oF2.NomeTabela = "CodigoAplicacao"
        ' Names the columns the lookup hands back, ID and CdAplicacao, in that order.
        oF2.Retorno = "ID CdAplicacao"
        oF2.SQL = srtSql.ToString
        oF2.FormChamador = pFormChamador

        oF2.AdicionaCampoLista("dtAno", "Exercício", 11, False, False)
        oF2.AdicionaCampoLista("CdAplicacao", "Código", 18, False, False)
        oF2.AdicionaCampoLista("nmAplicacao", "Descrição", 60, True, False)
        oF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.Tipo2Camp)

        Dim pRetorno As Integer

        ' The value taken here is used as the ID in the reload below. If no row has that ID, the
        ' fields keep the values they had before the lookup.
        pRetorno = modSULIB.supRetiraRetorno()

        Inicializa(String.Format("WHERE ID = {0}", pRetorno))

    End Sub

    Private Sub Inicializa(pWhere As String)

        Dim oRsAplicacao As DAORecordset

        Try

            Dim sSQL As New System.Text.StringBuilder(String.Empty)

            sSQL.AppendLine("SELECT cdAplicacao,")
            sSQL.AppendLine("       idAplicacao,")
            sSQL.AppendLine("       nmAplicacao,")
            sSQL.AppendLine("       idVariavel,")
            sSQL.AppendLine("       dtAno,")
            sSQL.AppendLine("       ID")
            sSQL.AppendLine("  FROM CODIGOAPLICACAO")
            sSQL.AppendLine(pWhere)

            ' If the query does not succeed, the method stops here, and the object keeps the
            ' values it already had.
            If Not supConsultaSQL(sSQL.ToString, dbVazio, modSUSQL.glbDataBaseODBC, oRsAplicacao) Then Exit Sub

            With oRsAplicacao

                ' Only the first row is read, so any further rows that match are ignored.
                If Not .EOF Then

                    ' CShort turns the column value into a Short. A value outside the Short range
                    ' raises an error, which the Catch below handles.
                    glfdtAno = CShort(.Item("dtAno").Value)
                    glfID = .Item("ID").Value
                    glfcdAplicacao = .Item("cdAplicacao").Value
                    glfidAplicacao = CShort(.Item("idAplicacao").Value)
                    glfnmAplicacao = .Item("nmAplicacao").Value.ToString
                    glfidVariavel = .Item("idVariavel").Value

                End If

                .Close()

            End With

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Property ID As Integer
        Get
            Return glfID
        End Get
        Set(ByVal value As Integer)
            glfID = value
        End Set
    End Property

    Public Property dtAno() As Short
        Get
            Return glfdtAno
        End Get
        Set(ByVal Value As Short)
            glfdtAno = Value
        End Set
    End Property

    Public Property idVariavel() As Integer
        Get
            Return glfidVariavel
        End Get
        Set(ByVal Value As Integer)
            glfidVariavel = Value
        End Set
    End Property

    Public Property nmAplicacao() As String
        Get
            Return glfnmAplicacao
        End Get
        Set(ByVal Value As String)
            glfnmAplicacao = Value
        End Set
    End Property

    Public Property idAplicacao() As Short
        Get
            Return glfidAplicacao
        End Get
        Set(ByVal Value As Short)
            glfidAplicacao = Value
        End Set
    End Property

    Public Property cdAplicacao() As Integer
        Get
            Return glfcdAplicacao
        End Get
        Set(ByVal Value As Integer)
            glfcdAplicacao = Value
        End Set
    End Property

End Class
