' Finds rows of FC_PPAOrgaoUnidadeAnoReferencia for a year by their institutional classification.
' That classification is a dotted code that SQL builds from cdOrgao, cdUnidade and cdDepartamento,
' following ParametrosSistema.MascaraClassificacaoInstitucional. Obter and ObterSQLConsulta wrap
' the function call in a subquery so the computed column can be filtered in the outer WHERE. Obter
' runs the query and closes its recordset, while ObterSQLConsulta only returns the text.
Imports System.Globalization
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class OrgaoUnidadeDao
    Implements IOrgaoUnidadeDao

    Private Function FunMontarCampoClassificacao() As String
        Dim Campo As AutoStringBuilder
        Dim MascaraClassificacao As String
        Dim PedacosMascara As String()
        Dim Seq As Short
        Dim CamposSQL As String()

        Campo = ""

        MascaraClassificacao = ParametrosSistema.MascaraClassificacaoInstitucional
        ' Each mask segment becomes a zero string of the same width: a mask such as "##.##.###"
        ' yields "00", "00" and "000". Segment N pairs with the Nth field name, so the mask may
        ' have at most three segments.
        PedacosMascara = VB6Methods.Split6(Replace(MascaraClassificacao, "#", "0"), ".", -1, CompareMethod.Binary)
        CamposSQL = VB6Methods.Split6("cdOrgao,cdUnidade,cdDepartamento", ",", -1, CompareMethod.Binary)

        For Seq = 0 To VB6ArrayMethods.UBound6(PedacosMascara, 1)

            ' RIGHT over the zeros plus the value left-pads to the segment width, so
            ' cdDepartamento 5 in a "000" segment gives '005'. A value longer than its segment
            ' keeps only its rightmost digits.
            Campo &= String.Format(" RIGHT('{0}' + CAST({1} AS VARCHAR({2})), {3})", PedacosMascara(Seq), CamposSQL(Seq), PedacosMascara(Seq).Length, PedacosMascara(Seq).Length)

            If Seq <> VB6ArrayMethods.UBound6(PedacosMascara, 1) Then
                Campo &= " + '.'+"
            End If

        Next Seq

        ' With that mask and values 3, 12 and 5, the expression yields "03.12.005", cut by LEFT to
        ' the mask length of 9.
        FunMontarCampoClassificacao = "LEFT(" & Campo & "," & CStr(MascaraClassificacao.Length) & ")" & " nrClassificacaoInstitucional"

    End Function

    Private Function MontarListaUnidadeGestora(parListaUnidadeGestora As String) As String
        Dim Codigos As New List(Of String)

        ' Each item, trimmed, must parse as a whole number, or an ArgumentException is thrown.
        ' This includes the single empty item of an empty list. Accepted items are written back in
        ' invariant form, so "1, 02,3" becomes "1,2,3".
        For Each Item As String In parListaUnidadeGestora.Split(","c)
            Dim Codigo As Long
            If Not Long.TryParse(Item.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, Codigo) Then
                Throw New ArgumentException("Lista de unidades gestoras inválida.", "parListaUnidadeGestora")
            End If
            Codigos.Add(Codigo.ToString(CultureInfo.InvariantCulture))
        Next

        Return String.Join(",", Codigos)
    End Function

    Public Function Obter(parListaUnidadeGestora As String, parClassificacaoInstitucional As String, parExercicioReferencia As Integer, parDataBasePPA As DAODatabase) As OrgaoUnidade Implements IOrgaoUnidadeDao.Obter
        Dim SQL As String
        Dim rcOrgaoUnidade As DAORecordset
        Dim OrgaoUnidade As OrgaoUnidade

        Try
            ' Parentheses are stripped so that "(1,2)" is accepted; the list must not be Nothing.
            ' The value "9999" turns the unit filter off.
            parListaUnidadeGestora = parListaUnidadeGestora.Replace("(", "").Replace(")", "")

            SQL = "SELECT * "
            SQL &= " FROM ("

            SQL &= "        SELECT *, " & Me.FunMontarCampoClassificacao()
            SQL &= String.Format("         FROM FC_PPAOrgaoUnidadeAnoReferencia({0}) OrgaoUnidade", parExercicioReferencia)
            If parListaUnidadeGestora <> "9999" Then
                SQL &= String.Format("    WHERE OrgaoUnidade.cdUnidadeGestora IN ({0})", Me.MontarListaUnidadeGestora(parListaUnidadeGestora))
            End If
            SQL &= "      ) A"

            ' This is an exact match, so the classification must carry the dots and zero padding
            ' that the mask produces.
            SQL &= String.Format(" WHERE nrClassificacaoInstitucional = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parClassificacaoInstitucional))

            If Not supConsultaSQL(SQL, 128, parDataBasePPA, rcOrgaoUnidade) Then Throw New DataException(glbMensagemErroODBC)

            OrgaoUnidade = rcOrgaoUnidade.AsEnumerable(Of OrgaoUnidade).FirstOrDefault
        Finally
            ' The recordset is closed even when the query fails and a DataException is thrown.
            If rcOrgaoUnidade IsNot Nothing Then rcOrgaoUnidade.Close()
        End Try

        Return OrgaoUnidade
    End Function

    Public Function ObterSQLConsulta(parListaUnidadeGestora As String, parClassificacaoInstitucional As String, parExercicioReferencia As Integer) As String Implements IOrgaoUnidadeDao.ObterSQLConsulta
        Dim SQL As String

        parListaUnidadeGestora = parListaUnidadeGestora.Replace("(", "").Replace(")", "")

        SQL = "SELECT nrClassificacaoInstitucional ClassificacaoInstitucional, dsOrgaoUnidade Descricao"
        SQL &= " FROM ("

        SQL &= "        SELECT cdOrgao, cdUnidade, cdDepartamento, dsOrgaoUnidade, " & Me.FunMontarCampoClassificacao()
        SQL &= String.Format("         FROM FC_PPAOrgaoUnidadeAnoReferencia({0}) OrgaoUnidade", parExercicioReferencia)
        If parListaUnidadeGestora <> "9999" Then
            SQL &= String.Format("    WHERE OrgaoUnidade.cdUnidadeGestora IN ({0})", Me.MontarListaUnidadeGestora(parListaUnidadeGestora))
        End If
        SQL &= "      ) A"

        ' A blank classification lists every row; otherwise it is a prefix match, so "03" matches
        ' every classification starting with 03.
        If Not String.IsNullOrWhiteSpace(parClassificacaoInstitucional) Then
            SQL &= String.Format(" WHERE nrClassificacaoInstitucional LIKE '{0}%'", Replace(parClassificacaoInstitucional, "'", "''"))
        End If

        SQL &= " ORDER BY nrClassificacaoInstitucional"

        ObterSQLConsulta = SQL
    End Function

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
