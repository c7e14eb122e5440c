' Maps rows of INSCON_DESPESA, each tying an ID_PROCESSOLICITATORIO to one DESPESA, one
' FONTERECURSO and one CODIGOAPLICACAO row, on top of clsBaseDAO, which supplies InicializaPorID,
' MontaSqlConsulta and glfID. The constructors find an existing row either by business codes plus
' year or by the four foreign-key IDs, and copy the ID they find into glfID. The shared methods
' delete rows in bulk through clsSQL.Executa against TipoBanco.Bdgeral. Exclui keeps any row that
' INSCON_DESPESA_OCORRENCIA still references, so those links must go first for such a row to be
' removed.
Imports [AS].Comum
Imports VBLibrary

Public Class clsDAO_INSCON_DESPESA
    Inherits clsBaseDAO

    Dim _ID_PROCESSOLICITATORIO As Integer

    Dim _ID_DESPESA As Integer
    Dim _ID_FONTERECURSO As Integer
    Dim _ID_CODIGOAPLICACAO As Integer


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads the row whose ID is pID through the base class; this class sets none of its own fields
    ''' here.
    ''' </summary>
    Public Sub New(pID As Integer)
        MyBase.InicializaPorID(pID)
    End Sub

    ''' <summary>
    ''' Finds the row by business codes rather than IDs. It joins DESPESA, FONTERECURSO and
    ''' CODIGOAPLICACAO and filters on their cdDespesa, cdFonteRecurso and cdAplicacao, with pAno
    ''' matched against the DESPESA year dtAno.
    ''' </summary>
    Public Sub New(pID_PROCESSOLICITATORIO As Integer, pCodigoDespesa As Integer, pCodigoFonte As Integer, pCodigoAplicacao As Integer, pAno As Short)
        Dim _sql As New System.Text.StringBuilder(String.Empty)
        _sql.AppendLine(MyBase.MontaSqlConsulta())
        ' NomeTabela qualifies the foreign-key columns, so these joins resolve only if the SELECT
        ' from MontaSqlConsulta exposes the table under that same name.
        _sql.AppendLine(String.Format("INNER JOIN DESPESA D ON D.ID = {0}.ID_DESPESA", NomeTabela))
        _sql.AppendLine(String.Format("INNER JOIN FONTERECURSO FR ON FR.ID = {0}.ID_FONTERECURSO", NomeTabela))
        _sql.AppendLine(String.Format("INNER JOIN CODIGOAPLICACAO C ON C.ID = {0}.ID_CODIGOAPLICACAO", NomeTabela))

        _sql.AppendLine(String.Format(" WHERE ID_PROCESSOLICITATORIO = {0}", pID_PROCESSOLICITATORIO))
        _sql.AppendLine(String.Format("   AND D.dtAno = {0}", pAno))
        _sql.AppendLine(String.Format("   AND D.cdDespesa = {0}", pCodigoDespesa))
        _sql.AppendLine(String.Format("   AND FR.cdFonteRecurso = {0}", pCodigoFonte))
        _sql.AppendLine(String.Format("   AND C.cdAplicacao = {0}", pCodigoAplicacao))

        Dim _dataset As DAORecordset

        clsSQL.Consulta(_sql.ToString, _dataset)

        Try
            ' Only the current first row is read. With no match, glfID and every field stay unset,
            ' including _ID_PROCESSOLICITATORIO, which is copied from the argument only on a hit.
            If Not _dataset.EOF Then
                glfID = CInt(_dataset("ID").Value)
                _ID_PROCESSOLICITATORIO = pID_PROCESSOLICITATORIO
                _ID_DESPESA = CInt(_dataset("ID_DESPESA").Value)
                _ID_FONTERECURSO = CInt(_dataset("ID_FONTERECURSO").Value)
                _ID_CODIGOAPLICACAO = CInt(_dataset("ID_CODIGOAPLICACAO").Value)
            End If
        Finally
            ' Runs even when a CInt above throws on a NULL column, so the recordset is closed on
            ' the error path too.
            _dataset.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Takes all four IDs from the caller. When pConsultaBanco is True, it also looks for an
    ''' existing row with exactly those IDs and copies its ID into glfID; otherwise glfID is left as
    ''' it was.
    ''' </summary>
    Public Sub New(pID_PROCESSOLICITATORIO As Integer, pID_DESPESA As Integer, pID_FONTERECURSO As Integer, pID_CODIGOAPLICACAO As Integer, pConsultaBanco As Boolean)
        _ID_PROCESSOLICITATORIO = pID_PROCESSOLICITATORIO
        _ID_DESPESA = pID_DESPESA
        _ID_FONTERECURSO = pID_FONTERECURSO
        _ID_CODIGOAPLICACAO = pID_CODIGOAPLICACAO

        If pConsultaBanco Then
            Dim _sql As New System.Text.StringBuilder(String.Empty)
            _sql.AppendLine(MyBase.MontaSqlConsulta())
            _sql.AppendLine(String.Format(" WHERE ID_PROCESSOLICITATORIO = {0}", pID_PROCESSOLICITATORIO))
            _sql.AppendLine(String.Format("   AND ID_DESPESA = {0}", pID_DESPESA))
            _sql.AppendLine(String.Format("   AND ID_CODIGOAPLICACAO = {0}", pID_CODIGOAPLICACAO))
            _sql.AppendLine(String.Format("   AND ID_FONTERECURSO = {0}", pID_FONTERECURSO))

            Dim _dataset As DAORecordset

            clsSQL.Consulta(_sql.ToString, _dataset)

            Try
                If Not _dataset.EOF Then
                    glfID = CInt(_dataset("ID").Value)
                End If
            Finally
                _dataset.Close()
            End Try
        End If
    End Sub

    <AttributeCampoLog(True, True)> _
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_PROCESSOLICITATORIO As Integer
        Get
            Return _ID_PROCESSOLICITATORIO
        End Get
        Set(value As Integer)
            _ID_PROCESSOLICITATORIO = value
        End Set
    End Property

    <AttributeCampoLog(True, True)> _
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_DESPESA As Integer
        Get
            Return _ID_DESPESA
        End Get
        Set(value As Integer)
            _ID_DESPESA = value
        End Set
    End Property

    <AttributeCampoLog(True)> _
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_FONTERECURSO As Integer
        Get
            Return _ID_FONTERECURSO
        End Get
        Set(value As Integer)
            _ID_FONTERECURSO = value
        End Set
    End Property

    <AttributeCampoLog(True)> _
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_CODIGOAPLICACAO As Integer
        Get
            Return _ID_CODIGOAPLICACAO
        End Get
        Set(value As Integer)
            _ID_CODIGOAPLICACAO = value
        End Set
    End Property

    ''' <summary>
    ''' The name is given once here for the inherited members, but the shared deletes below write it
    ''' literally, so a rename must touch both.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "INSCON_DESPESA"
        End Get
    End Property

    Public Shared Sub ExcluiTodosProcesso(pIdProcesso As Integer)
        ' Removes every row of the process, whatever the year or occurrences.
        ' INSCON_DESPESA_OCORRENCIA.ExcluiTodosProcesso reaches its rows through this table, so it
        ' has to run before this.
        clsSQL.Executa("DELETE FROM INSCON_DESPESA WHERE ID_PROCESSOLICITATORIO = " & pIdProcesso, TipoBanco.Bdgeral)
    End Sub

    Public Shared Sub Exclui(pIdProcesso As Integer, pAnoExercicio As Short)
        Dim _sql As String = String.Empty

        ' The SELECT is kept as text and reused as a subquery by both statements below. It yields
        ' the IDs of the process's rows whose DESPESA is in the given year and that no
        ' INSCON_DESPESA_OCORRENCIA row references.
        _sql = " SELECT IC_D.ID FROM INSCON_DESPESA IC_D"
        _sql += " INNER JOIN DESPESA DE ON DE.ID = IC_D.ID_DESPESA"

        _sql += " WHERE IC_D.ID_PROCESSOLICITATORIO = " & pIdProcesso
        _sql += "   AND DE.DTANO = " & CInt(pAnoExercicio)

        _sql += "   AND IC_D.ID NOT IN(SELECT IC_DO.ID_INSCON_DESPESA"
        _sql += "                      FROM INSCON_DESPESA_OCORRENCIA IC_DO)"
        ' INSCON_RESERVA references to those IDs are cleared before the delete, so no reservation
        ' is left pointing at a removed row. The DELETE evaluates the same subquery again.
        Call clsSQL.Executa("UPDATE INSCON_RESERVA SET ID_INSCON_DESPESA = NULL WHERE ID_INSCON_DESPESA IN (" & _sql & ")", TipoBanco.Bdgeral)

        clsSQL.Executa(" DELETE INSCON_DESPESA WHERE ID IN (" & _sql & ")", TipoBanco.Bdgeral)
    End Sub

End Class
