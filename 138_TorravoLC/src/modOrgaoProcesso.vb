' Builds SQL text for the OrgaoProcesso table: an INSERT that the service executes, and a SELECT
' that callers run themselves. clsOrgaoProcessoService.Insere copies a clsOrgaoProcessoViewModel
' into a clsOrgaoProcessoRepository.clsOrgaoProcesso, turns it into an INSERT with MontaInsert and
' runs it through clsSQL.RawExecuta. On the read side, the two public MontaSQLQueryOrgaoProcesso
' overloads reduce a single organ code or an empenho array to a list of reduced codes and pass it
' to a private overload. That overload first reads the year's mask from Mascara, then uses the
' mask's segment widths to format the organ, unit and department codes it selects.
Option Strict Off
Option Explicit On

Imports VB = SULibrary.VBCore
Imports SULibrary.WindowsControls

Imports System.Collections.Generic
Imports System.Text

Imports [AS].Comum
Imports [AS].Comum.clsSQL

''' <summary>
''' Shared SQL builders that write every value straight into the text, numbers as plain digits and
''' strings through StringToSQL.
''' </summary>
Public Class clsOrgaoProcessoRepository

    ''' <summary>
    ''' Columns and values are emitted as two lists of thirteen in the same order, so a new column
    ''' needs a line at the matching position in both lists.
    ''' </summary>
    Public Shared Function MontaInsert(orgao As clsOrgaoProcesso) As String

        Dim sqlInsert As New StringBuilder

        sqlInsert.AppendLine("INSERT INTO OrgaoProcesso")
        sqlInsert.AppendLine("     ( dtAnoProcesso")
        sqlInsert.AppendLine("     , cdTipoProcesso")
        sqlInsert.AppendLine("     , nrProcesso")
        sqlInsert.AppendLine("     , dtAnoExercicio")
        sqlInsert.AppendLine("     , cdOrgaoReduzido")
        sqlInsert.AppendLine("     , nrRequisicao")
        sqlInsert.AppendLine("     , nrProtocolo")
        sqlInsert.AppendLine("     , anProcAdm")
        sqlInsert.AppendLine("     , msProcAdm")
        sqlInsert.AppendLine("     , nrProcAdm")
        sqlInsert.AppendLine("     , InProcAdmPrincipal")
        sqlInsert.AppendLine("     , ID_MODULO_1DOC")
        sqlInsert.AppendLine("     , CHAVE_1DOC")
        sqlInsert.AppendLine("     ) VALUES")
        sqlInsert.AppendLine($"     ( {orgao.dtAnoProcesso}")
        sqlInsert.AppendLine($"     , {orgao.cdTipoProcesso}")
        sqlInsert.AppendLine($"     , {orgao.nrProcesso}")
        sqlInsert.AppendLine($"     , {orgao.dtAnoExercicio}")
        sqlInsert.AppendLine($"     , {orgao.cdOrgaoReduzido}")
        sqlInsert.AppendLine($"     , {StringToSQL(orgao.nrRequisicao, False)}")
        sqlInsert.AppendLine($"     , {StringToSQL(orgao.nrProtocolo, False)}")
        sqlInsert.AppendLine($"     , {orgao.anProcAdm}")
        sqlInsert.AppendLine($"     , {orgao.msProcAdm}")
        sqlInsert.AppendLine($"     , {orgao.nrProcAdm}")
        ' The flag is written as stored; the query side reads -1 as principal.
        sqlInsert.AppendLine($"     , {orgao.inProcAdmPrincipal}")
        ' DoctosEletronicos 25/02/2019
        sqlInsert.AppendLine($"     , {IIf(orgao.ID_MODULO_1DOC = 0, "NULL", orgao.ID_MODULO_1DOC)}")
        sqlInsert.AppendLine($"     , {StringToSQL(orgao.CHAVE_1DOC, False)}")

        sqlInsert.AppendLine("     )")

        MontaInsert = sqlInsert.ToString

    End Function

    ''' <summary>
    ''' A code of 0 or less leaves the list empty, which drops the organ filter, so every organ of
    ''' the process and year is returned; a code of 15 gives IN (15).
    ''' </summary>
    Public Shared Function MontaSQLQueryOrgaoProcesso(dtAnoProcesso As Short,
                                                      nrProcesso As Integer,
                                                      cdTipoProcesso As Short,
                                                      cdOrgaoReduzido As Integer,
                                                      anoExercicio As Short) As String

        Dim listaOrgaoReduzido As New List(Of Integer)
        If cdOrgaoReduzido > 0 Then
            listaOrgaoReduzido.Add(cdOrgaoReduzido)
        End If

        MontaSQLQueryOrgaoProcesso = MontaSQLQueryOrgaoProcesso(dtAnoProcesso,
                                                               nrProcesso,
                                                               cdTipoProcesso,
                                                               listaOrgaoReduzido,
                                                               anoExercicio)

    End Function

    ''' <summary>
    ''' Reads from index 1 to UBound, so element 0 is never added, and an array whose UBound is 0
    ''' adds no filter; duplicate codes are added as found.
    ''' </summary>
    Public Shared Function MontaSQLQueryOrgaoProcesso(dtAnoProcesso As Short,
                                                      nrProcesso As Integer,
                                                      cdTipoProcesso As Short,
                                                      empenho() As typEmpenho,
                                                      anoExercicio As Short) As String

        Dim listaOrgaoReduzido As New List(Of Integer)
        For x As Integer = 1 To UBound(empenho)
            listaOrgaoReduzido.Add(empenho(x).cdOrgaoReduzido)
        Next

        MontaSQLQueryOrgaoProcesso = MontaSQLQueryOrgaoProcesso(dtAnoProcesso,
                                                               nrProcesso,
                                                               cdTipoProcesso,
                                                               listaOrgaoReduzido,
                                                               anoExercicio)

    End Function

    ''' <summary>
    ''' Besides building the SELECT, this runs one query of its own to read the mask; if no mask
    ''' exists, it warns through clsMsg.Exclamacao and returns a placeholder SELECT.
    ''' </summary>
    Private Shared Function MontaSQLQueryOrgaoProcesso(dtAnoProcesso As Short,
                                                       nrProcesso As Integer,
                                                       cdTipoProcesso As Short,
                                                       listaOrgaoReduzido As List(Of Integer),
                                                       anoExercicio As Short) As String


        Dim sql As New StringBuilder
        ' dig is the fixed width of the first code level and is not read from the mask; the
        ' SUBSTRING calls below start at position 3 for the same reason, so the two must change
        ' together.
        Dim dig As Integer = 2
        Dim numero As Integer = 0
        Dim numero2 As Integer = 0
        Dim numNiveis As Short = 2
        Using qryMascara = clsQuery.NewRaw
            qryMascara.Append("SELECT dsMascara")
            qryMascara.Append("  FROM Mascara")
            qryMascara.Append($" WHERE Exercicio = {anoExercicio}")
            qryMascara.Open()
            If qryMascara.HasRecords Then
                ' Example: mask "99.999.99" splits into three parts, giving numero = 3, numero2 =
                ' 2 and numNiveis = 3; "99.999" leaves numNiveis at 2 and numero2 at 0, and any
                ' part after the third is ignored.
                Dim resultadoMascara() As String = qryMascara.Field("dsMascara").AsString.Split(".")

                numero = Len(resultadoMascara(1))
                If UBound(resultadoMascara) > 1 Then
                    numNiveis = 3
                    numero2 = Len(resultadoMascara(2))
                End If


            Else

                clsMsg.Exclamacao($"Máscara da estrutura de Órgão não localizada para o exercício de {anoExercicio}.")

                ' This SELECT has no FROM and yields one row with the same column names as the
                ' real query, filled with empty strings or zeros.
                sql.AppendLine("SELECT '' AS cdOrgao")
                sql.AppendLine("     , '' AS nmOrgao")
                sql.AppendLine("     , '' AS naOrgao")
                sql.AppendLine("     , '' AS sgOrgao")
                sql.AppendLine("     , '' AS cdUnidade")
                sql.AppendLine("     , '' AS nmUnidade")
                sql.AppendLine("     , '' AS naUnidade")
                sql.AppendLine("     , '' AS sgUnidade")
                sql.AppendLine("     , '' AS cdDepartamento")
                sql.AppendLine("     , '' AS nmDepartamento")
                sql.AppendLine("     , '' AS sgDepartamento")
                sql.AppendLine("     , '' AS nrRequisicao")
                sql.AppendLine("     , '' AS nrProtocolo")
                sql.AppendLine("     , 0 AS nrProcAdm")
                sql.AppendLine("     , 0 AS msProcAdm")
                sql.AppendLine("     , 0 AS anProcAdm")
                sql.AppendLine("     , '' AS InProcAdmPrincipal")
                sql.AppendLine("     , '' AS DESCRICAO_MODULO_1DOC")
                sql.AppendLine("     , '' AS CHAVE_1DOC")
                MontaSQLQueryOrgaoProcesso = sql.ToString
                ' Leaving the function from inside Using still disposes qryMascara.
                Exit Function

            End If
        End Using

        sql.AppendLine("SELECT G.cdOrgao")
        sql.AppendLine("     , G.nmOrgao")
        sql.AppendLine("     , G.naOrgao")
        sql.AppendLine("     , G.sgOrgao")
        ' With numero = 3 and a unit cdOrgao of '02003', this gives '02.003'.
        sql.AppendLine($"     , LEFT(U.cdOrgao, {dig}) + '.' + SUBSTRING(U.cdOrgao, 3, {numero}) as cdUnidade")
        sql.AppendLine("     , U.nmOrgao AS nmUnidade")
        sql.AppendLine("     , U.naOrgao AS naUnidade")
        sql.AppendLine("     , U.sgOrgao AS sgUnidade")
        If numNiveis = 3 Then

            sql.AppendLine("     , CASE WHEN O.NRNIVEL = 3 THEN")
            ' With the three-level example, cdOrgao '0200305' becomes '02.003.05'.
            sql.AppendLine($"        LEFT(O.cdOrgao, {dig}) + '.' + SUBSTRING(O.cdOrgao, 3, {numero}) + '.' + RIGHT(O.cdOrgao, {numero2})")
            sql.AppendLine("       ELSE")
            sql.AppendLine("          ''")
            sql.AppendLine("       END AS cdDepartamento")
            ' Only rows whose O.NRNIVEL is 3 fill the department columns; other rows get ''.
            sql.AppendLine("     , CASE WHEN O.NRNIVEL = 3 THEN")
            sql.AppendLine("         O.nmOrgao")
            sql.AppendLine("       ELSE")
            sql.AppendLine("          ''")
            sql.AppendLine("       END AS nmDepartamento")
            sql.AppendLine("     , CASE WHEN O.NRNIVEL = 3 THEN")
            sql.AppendLine("         O.sgOrgao")
            sql.AppendLine("       ELSE")
            sql.AppendLine("          ''")
            sql.AppendLine("       END AS sgDepartamento")

        Else
            ' A two-level mask gives one space here, unlike the '' of the no-mask fallback.
            sql.AppendLine("     , ' ' AS cdDepartamento")
            sql.AppendLine("     , ' ' AS nmDepartamento")
            sql.AppendLine("     , ' ' AS sgDepartamento")
        End If
        sql.AppendLine("     , P.nrRequisicao")
        sql.AppendLine("     , P.nrProtocolo")
        sql.AppendLine("     , P.nrProcAdm")
        sql.AppendLine("     , P.msProcAdm")
        sql.AppendLine("     , P.anProcAdm")
        ' A flag of -1 becomes 'PRINCIPAL'; any other value, 0 included, becomes ''.
        sql.AppendLine("     , CASE WHEN p.InProcAdmPrincipal = -1 THEN")
        sql.AppendLine("         'PRINCIPAL'")
        sql.AppendLine("       ELSE")
        sql.AppendLine("         ''")
        sql.AppendLine("       END AS InProcAdmPrincipal")
        ' DoctosEletronicos 25/02/2019
        sql.AppendLine("     , M.DESCRICAO AS DESCRICAO_MODULO_1DOC")
        sql.AppendLine("     , P.CHAVE_1DOC")
        sql.AppendLine("  FROM OrgaoProcesso AS P")
        ' This INNER JOIN keeps only processes whose year and reduced code match an Orgao row; the
        ' MODULO_1DOC join is LEFT, so a NULL module ID still returns the row, with a NULL
        ' description.
        sql.AppendLine(" INNER JOIN Orgao O")
        sql.AppendLine("    ON O.dtAno = P.dtAnoExercicio")
        sql.AppendLine("   AND O.cdOrgaoReduzido = P.cdOrgaoReduzido")
        ' DoctosEletronicos 25/02/2019
        sql.AppendLine("  LEFT JOIN MODULO_1DOC M")
        sql.AppendLine("    ON M.ID = P.ID_MODULO_1DOC")

        ' G and U are matched by prefix: the subquery fetches the full cdOrgao and LEFT cuts it to
        ' dig characters for G and dig + numero for U, e.g. '0200305' gives '02' and '02003'. Used
        ' as a single value, the subquery relies on year plus reduced code matching at most one
        ' Orgao row.
        sql.AppendLine("  LEFT JOIN Orgao AS G")
        sql.AppendLine("    ON G.dtAno = P.dtAnoExercicio")
        sql.AppendLine($"   AND G.cdOrgao = LEFT((SELECT cdOrgao")
        sql.AppendLine("                           FROM Orgao O2")
        sql.AppendLine("                          WHERE O2.dtAno = P.dtAnoExercicio")
        sql.AppendLine($"                            AND O2.cdOrgaoReduzido = P.cdOrgaoReduzido), {dig})")
        sql.AppendLine("  LEFT JOIN Orgao U")
        sql.AppendLine("    ON U.dtAno = P.dtAnoExercicio")
        sql.AppendLine($"   AND U.cdOrgao = LEFT((SELECT cdOrgao")
        sql.AppendLine("                           FROM Orgao O2")
        sql.AppendLine("                          WHERE O2.dtAno = P.dtAnoExercicio")
        sql.AppendLine($"                            AND O2.cdOrgaoReduzido = P.cdOrgaoReduzido), {dig + numero})")

        ' anoExercicio feeds both the mask lookup and P.dtAnoExercicio, so the mask always belongs
        ' to the queried exercise year.
        sql.AppendLine($" WHERE P.dtAnoProcesso = {dtAnoProcesso}")
        sql.AppendLine($"   AND P.nrProcesso = {nrProcesso}")
        sql.AppendLine($"   AND P.cdTipoProcesso = {cdTipoProcesso}")
        sql.AppendLine($"   AND P.dtAnoExercicio = {anoExercicio}")

        ' An empty list adds no condition; otherwise StringJoin combines the codes with ", ", e.g.
        ' {10, 25} into IN (10, 25).
        If listaOrgaoReduzido.Count > 0 Then
            sql.AppendLine($"   AND O.cdOrgaoReduzido IN ({StringJoin(listaOrgaoReduzido, ", ")})")
        End If

        MontaSQLQueryOrgaoProcesso = sql.ToString

    End Function

    ''' <summary>
    ''' Record of one OrgaoProcesso row consumed by MontaInsert. Its constructor takes
    ''' cdTipoProcesso before nrProcesso, unlike the query overloads, and under Option Strict Off a
    ''' swapped positional argument still compiles.
    ''' </summary>
    Public Class clsOrgaoProcesso

        Public Sub New(dtAnoProcesso As Short,
                       cdTipoProcesso As Short,
                       nrProcesso As Integer,
                       dtAnoExercicio As Short,
                       cdOrgaoReduzido As Integer,
                       nrRequisicao As String,
                       nrProtocolo As String,
                       anProcAdm As Short,
                       msProcAdm As Short,
                       nrProcAdm As Integer,
                       inProcAdmPrincipal As Short,
                       iD_MODULO_1DOC As Integer,
                       cHAVE_1DOC As String)

            Me.dtAnoProcesso = dtAnoProcesso
            Me.cdTipoProcesso = cdTipoProcesso
            Me.nrProcesso = nrProcesso
            Me.dtAnoExercicio = dtAnoExercicio
            Me.cdOrgaoReduzido = cdOrgaoReduzido
            Me.nrRequisicao = nrRequisicao
            Me.nrProtocolo = nrProtocolo
            Me.anProcAdm = anProcAdm
            Me.msProcAdm = msProcAdm
            Me.nrProcAdm = nrProcAdm
            Me.inProcAdmPrincipal = inProcAdmPrincipal
            Me.ID_MODULO_1DOC = iD_MODULO_1DOC
            Me.CHAVE_1DOC = cHAVE_1DOC

        End Sub

        Public Property dtAnoProcesso As Short
        Public Property cdTipoProcesso As Short
        Public Property nrProcesso As Integer
        Public Property dtAnoExercicio As Short
        Public Property cdOrgaoReduzido As Integer
        Public Property nrRequisicao As String
        Public Property nrProtocolo As String
        Public Property anProcAdm As Short
        Public Property msProcAdm As Short
        Public Property nrProcAdm As Integer
        Public Property inProcAdmPrincipal As Short
        Public Property ID_MODULO_1DOC As Integer
        Public Property CHAVE_1DOC As String

    End Class

End Class

''' <summary>
''' Insere copies the view model field by field, in constructor order, then executes the INSERT;
''' each call writes one row and returns nothing.
''' </summary>
Public Class clsOrgaoProcessoService

    Public Shared Sub Insere(orgao As clsOrgaoProcessoViewModel)

        clsSQL.RawExecuta(clsOrgaoProcessoRepository.MontaInsert(
                          New clsOrgaoProcessoRepository.clsOrgaoProcesso(orgao.dtAnoProcesso,
                                                                          orgao.cdTipoProcesso,
                                                                          orgao.nrProcesso,
                                                                          orgao.dtAnoExercicio,
                                                                          orgao.cdOrgaoReduzido,
                                                                          orgao.nrRequisicao,
                                                                          orgao.nrProtocolo,
                                                                          orgao.anProcAdm,
                                                                          orgao.msProcAdm,
                                                                          orgao.nrProcAdm,
                                                                          orgao.inProcAdmPrincipal,
                                                                          orgao.ID_MODULO_1DOC,
                                                                          orgao.CHAVE_1DOC)))


    End Sub

End Class

''' <summary>
''' Holds the same thirteen values in the same constructor order as clsOrgaoProcesso, so a field
''' added here also needs that class, MontaInsert and Insere updated.
''' </summary>
Public Class clsOrgaoProcessoViewModel

    Public Sub New(dtAnoProcesso As Short,
                   cdTipoProcesso As Short,
                   nrProcesso As Integer,
                   dtAnoExercicio As Short,
                   cdOrgaoReduzido As Integer,
                   nrRequisicao As String,
                   nrProtocolo As String,
                   anProcAdm As Short,
                   msProcAdm As Short,
                   nrProcAdm As Integer,
                   inProcAdmPrincipal As Short,
                   iD_MODULO_1DOC As Integer,
                   cHAVE_1DOC As String)

        Me.dtAnoProcesso = dtAnoProcesso
        Me.cdTipoProcesso = cdTipoProcesso
        Me.nrProcesso = nrProcesso
        Me.dtAnoExercicio = dtAnoExercicio
        Me.cdOrgaoReduzido = cdOrgaoReduzido
        Me.nrRequisicao = nrRequisicao
        Me.nrProtocolo = nrProtocolo
        Me.anProcAdm = anProcAdm
        Me.msProcAdm = msProcAdm
        Me.nrProcAdm = nrProcAdm
        Me.inProcAdmPrincipal = inProcAdmPrincipal
        Me.ID_MODULO_1DOC = iD_MODULO_1DOC
        Me.CHAVE_1DOC = cHAVE_1DOC

    End Sub

    Public Property dtAnoProcesso As Short
    Public Property cdTipoProcesso As Short
    Public Property nrProcesso As Integer
    Public Property dtAnoExercicio As Short
    Public Property cdOrgaoReduzido As Integer
    Public Property nrRequisicao As String
    Public Property nrProtocolo As String
    Public Property anProcAdm As Short
    Public Property msProcAdm As Short
    Public Property nrProcAdm As Integer
    Public Property inProcAdmPrincipal As Short
    Public Property ID_MODULO_1DOC As Integer
    Public Property CHAVE_1DOC As String

End Class
