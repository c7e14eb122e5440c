' Reads and changes Organograma rows and copies a whole organogram. Lookups use either a
' DAORecordset filled by funConsultaSQLEx, closed in a Finally block, or supEnumeraSQL mapped to
' OrganogramaModel. Updates go through funExecutaSQLEx. CopiarOrganograma calls the private
' CopiarTabela for Organograma, then Nivel, then Lotacao inside one transaction. All three calls
' reuse one scratch table name, which each call creates and drops before the next.
Imports VBLibrary
Imports GP.Dominio
Imports SULibrary

Public Class OrganogramaDAO
    Inherits BaseDAO

#Region " Propriedades "


#End Region

#Region " Construtores "

    Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

#End Region

#Region " Métodos Públicos "

    ''' <summary>
    ''' Passes dsMascara through supRetornaNNiveisMascara for nivel and then supTiraMascara, and
    ''' returns the length of what remains. It returns 0 when no row has that cdOrganograma.
    ''' </summary>
    Public Function ObterTamanhoMascara(organograma As Integer, nivel As Integer) As Integer
        Dim rst As DAORecordset = Nothing
        Dim Mascara As String, NMascara As String

        Try
            funConsultaSQLEx(
                "
SELECT 
    dsMascara 
FROM organograma 
WHERE cdOrganograma = " & organograma & "
", Import.MAXIMA, Conexao, rst)

            If Not rst.EOF Then
                Mascara = rst("dsMascara").Value

                NMascara = supRetornaNNiveisMascara(Mascara, nivel)
                NMascara = supTiraMascara(NMascara, "")

                ObterTamanhoMascara = Len(NMascara)
            Else
                ObterTamanhoMascara = 0
            End If
        Finally
            ' Closing in Finally releases the recordset on both the found and not-found paths and
            ' on errors.
            rst.FecharRecordSet
        End Try
    End Function

    ''' <summary>
    ''' campos picks the columns, and Nothing selects all of them with *. Properties for columns not
    ''' selected keep their defaults, and the result is Nothing when the code does not exist.
    ''' </summary>
    Public Function Obter(organograma As Integer, Optional campos As String() = Nothing) As OrganogramaModel
        Return supEnumeraSQL(Of OrganogramaModel)(
            "
SELECT 
    " & If(Not campos Is Nothing, String.Join(",", campos), "*") & " 
FROM Organograma
WHERE CdOrganograma = " & organograma & "",
            Import.MAXIMA, Conexao).FirstOrDefault
    End Function

    ''' <summary>
    ''' The columns named as separate strings (each may itself list several, comma-joined), as the
    ''' GP screens call it.
    ''' </summary>
    Public Function Obter(organograma As Integer, campo As String, ParamArray outrosCampos As String()) As OrganogramaModel
        ' Merges campo and outrosCampos into one array, so Obter(5, "cdOrganograma",
        ' "dsOrganograma") builds SELECT cdOrganograma,dsOrganograma.
        Return Obter(organograma, {campo}.Concat(outrosCampos).ToArray())
    End Function

    Public Function QuantidadeDeOrganogramas() As Integer
        Dim rst As DAORecordset = Nothing

        Try
            funConsultaSQLEx(
                "
SELECT 
    COUNT(1) As QtdOrganogramas
FROM Organograma
", Import.MAXIMA, Conexao, rst)

            ' COUNT without GROUP BY always yields one row, so the field is read without an EOF
            ' check.
            QuantidadeDeOrganogramas = rst("QtdOrganogramas").Value
        Finally
            rst.FecharRecordSet
        End Try
    End Function

    Public Sub AtualizarOrganogramaPrincipalEmpresa(organograma As Integer)
        ' With no WHERE clause, every Empresa row is set to this organogram.
        funExecutaSQLEx(
            "UPDATE Empresa SET CdOrganograma = " & organograma, Import.MAXIMA, Conexao)
    End Sub

    Public Sub AtivarVinculacaoTodosLocais()
        ' The flag is set on every organogram, not on a single one.
        funExecutaSQLEx(
            "UPDATE Organograma SET inVincularTodosLocais = -1", Import.MAXIMA, Conexao)
    End Sub

    Public Sub AtivarAtualizacaoOrganogramaDeQuebra(organograma As Integer)
        ' Flags the organograms whose Nivel rows name the given one as CdOrganogramaQuebra, not
        ' the given organogram itself.
        funExecutaSQLEx(
            "
UPDATE Organograma SET
    inAtualiza = -1
WHERE cdOrganograma IN (SELECT cdOrganograma 
                        FROM Nivel
                        WHERE CdOrganogramaQuebra = " & organograma & ")", Import.MAXIMA, Conexao)
    End Sub

    ''' <summary>
    ''' True when the organogram exists with inVincularTodosLocais = -1; False for an unknown code.
    ''' </summary>
    Public Function VincularTodosLocais(organograma As Integer) As Boolean
        Dim rst As DAORecordset

        Try
            funConsultaSQLEx("
SELECT TOP 1 1
FROM Organograma
WHERE cdOrganograma = " & organograma & "
  AND inVincularTodosLocais = -1", Import.MAXIMA, Conexao, rst)

            Return Not rst.EOF
        Finally
            rst.FecharRecordSet
        End Try
    End Function

    Public Sub CopiarOrganograma(organogramaDeOrigem As Integer, codigoNovoOrganograma As Integer)
        ' glbInTransacao is read before starting. A transaction already opened by the caller is
        ' joined and left for the caller to end, and one started here is committed or rolled back
        ' here.
        Dim emTransacao As Boolean = glbInTransacao
        ' The scratch table name is "Work" followed by Timer6 formatted as six digits.
        Dim tabelaTemporaria As String = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)


        Try
            If Not emTransacao Then supBeginTrans()

            Dim organograma As OrganogramaModel

            ' Only the two fields that CopiarTabela reads are loaded.
            organograma = Obter(organogramaDeOrigem, {"cdOrganograma", "dsOrganograma"})

            ' Each CopiarTabela call drops the scratch table at its end, which lets the next call
            ' create it again under the same name.
            CopiarTabela(tabelaTemporaria, "Organograma", organograma, codigoNovoOrganograma)
            CopiarTabela(tabelaTemporaria, "Nivel", organograma, codigoNovoOrganograma)
            CopiarTabela(tabelaTemporaria, "Lotacao", organograma, codigoNovoOrganograma)

            If Not emTransacao Then supCommitTrans()
        Catch
            ' Rolls back only when this method opened the transaction and it is still open.
            If Not emTransacao And glbInTransacao Then supRollback()

            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies one table's rows for the source organogram under the new code. It SELECT INTOs a
    ''' scratch table, rewrites cdOrganograma there, inserts the rows back into the source table,
    ''' then drops the scratch table.
    ''' </summary>
    Private Sub CopiarTabela(tabelaTemporaria As String, tabelaDeOrigem As String, organogramaDeOrigem As OrganogramaModel, codigoNovoOrganograma As Integer)
        Dim comandoSql As String

        comandoSql = "
SELECT * INTO " & tabelaTemporaria & " 
FROM " & tabelaDeOrigem & "
WHERE cdOrganograma = " & organogramaDeOrigem.cdOrganograma
        funExecutaSQLEx(comandoSql, Import.MAXIMA, Conexao)

        'Apaga o cdOrganograma temporario para nao dar exceção quando inserir na tabela original

        comandoSql = "
UPDATE " & tabelaTemporaria & " SET 
    cdOrganograma = " & codigoNovoOrganograma
        ' The description gets " (Cópia)" appended and is cut to 50 characters. A 46-character
        ' name therefore keeps only the first four characters of the suffix.
        If tabelaDeOrigem = "Organograma" Then comandoSql += ", dsOrganograma = '" & supDuplicaAspas(Mid$(organogramaDeOrigem.dsOrganograma & " (Cópia)", 1, 50)) & "'"
        funExecutaSQLEx(comandoSql, Import.MAXIMA, Conexao)

        'Passa os registros da tabela temporaria para a tabela original, no caso da tabela Lotação, a sequencia deve estar citada no insert porque é uma coluna
        'identity e não pode receber valores.

        comandoSql = "INSERT INTO " & tabelaDeOrigem
        ' For Lotacao the columns are listed on both sides of the insert. The other tables use
        ' SELECT * and depend on the scratch table keeping the source column order.
        If tabelaDeOrigem = "Lotacao" Then comandoSql = comandoSql & " (cdLocalContabil , cdOrganograma, cdLotacao, nmLotacao, SgLotacao, nrNivel, cdlocal, "
        If tabelaDeOrigem = "Lotacao" Then comandoSql = comandoSql & " cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao , sqIndicadorFuncional) "

        comandoSql = comandoSql & " SELECT "

        If tabelaDeOrigem = "Lotacao" Then
            comandoSql = comandoSql & " cdLocalContabil , cdOrganograma, cdLotacao, nmLotacao, SgLotacao, nrNivel, cdlocal, "
            comandoSql = comandoSql & " cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao , sqIndicadorFuncional "
        Else
            comandoSql = comandoSql & " * "
        End If

        comandoSql = comandoSql & "FROM " & tabelaTemporaria
        funExecutaSQLEx(comandoSql, Import.MAXIMA, Conexao)

        comandoSql = "DROP TABLE " & tabelaTemporaria
        funExecutaSQLEx(comandoSql, Import.MAXIMA, Conexao)
    End Sub

#End Region

End Class
