' Loads and checks calculation data for Verba records for a controller built on SUControlador.
' CarregaVerba reads every Verba with its joined Formula row into arrayVerbaSequencia, in
' descending sqCalculo order. It also fills arrayVerbaApontador so a cdVerba leads straight to its
' slot in that array. MostraLabelIncidenciaPessoa walks the rows behind the parcel grid and asks
' EhIncidenciaCalculoPessoa, one code at a time, whether a referenced Verba has an
' IncidenciaCalculo row with inValorPessoa = -1, and shows lblIncidenciaPessoa if one does.
' Atualiza_Seguranca_Verba writes a flag to SegurancaVerba inside a transaction.
Imports Microsoft
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados.Utils
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Linq
Imports SULibrary

Imports SUControls
Partial Public Class clrFormula
    Inherits SULibrary.SUControlador

    Dim locDataBaseSegurancaODBC As DAODatabase
    Dim snpFormula As DAORecordset
    Dim dynSegurancaVerba As DAORecordset

    Private locAlterouComponente As Boolean
    Private locAlterouParcela As Short
    Private locSelecionouParcela As Short
    Private locIndiceParcela As Short
    Private locIndiceComponente As Short
    Private locExplica As Short
    Private locEtapaBaseCalculo As Short
    Private locEtapaBaseCalculoResultado As Short
    Private locEtapaComplemento As Short
    Private locEtapaComplementoResultado As Short
    Private locMouse As Short
    Private locClicouComponente As Short
    Private locProcessando As Short
    Private locInclusao As Short
    Private locAtualiza As Short
    Private x As Short
    Private locIndice As Short
    Private locLimite As Short
    Private locVerbaPendente() As typVerbaPendente
    Private arrayVerbaFicha() As VerbaFicha
    Private arrayVerbaSequencia() As VerbaSequencia
    ''' <summary>
    ''' Indexed directly by cdVerba and sized by MAX(cdVerba); each Apontador holds the position of
    ''' that Verba in arrayVerbaSequencia, counting from 1.
    ''' </summary>
    Private arrayVerbaApontador() As VerbaApontador
    Private locArrayIncidencia() As Object
    Private LocX As Single
    Private locY As Single
    Private locContador As Short
    Private loccdVerbaZN() As Short
    Private loccdFiltro() As Short
    Private WithEvents glfGridComponente As SULibrary.clsGridData
    Private WithEvents glfGridParcela As SULibrary.clsGridData
    Private WithEvents glfGridVerbas As SULibrary.clsGridData
    ''' <summary>
    ''' This SQL fragment begins with OR, so it can only be appended after an existing WHERE
    ''' condition.
    ''' </summary>
    Const glfSqlFormulasPermitidas As String = " OR cdFormula = 1039 OR cdFormula = 1042 OR cdFormula = 1112 OR cdFormula = 1113 OR cdFormula = 1163 "
    Public WithEvents lblIncidenciaPessoa As SUControls.ISULabel
    Public WithEvents trgParcela As SUControls.ISUGrid

#Region "Rotinas do formulário"

    ''' <summary>
    ''' Sets inGravouOk on every row of SegurancaVerba, because the statement has no WHERE clause;
    ''' PParametro is turned into text, its double quotes are doubled, and the result is put inside
    ''' quotes.
    ''' </summary>
    Private Sub Atualiza_Seguranca_Verba(ByVal PParametro As Object)
        Dim lSql As String

        lSql = "UPDATE SegurancaVerba SET "

        supBeginTrans()
        If Not supExecutaSQL(lSql & "inGravouOk = """ & supDuplicaAspas(CStr(PParametro)) & """", 0, glbDatabaseEmpresaODBC) Then
            ' If the update fails, the transaction is rolled back and the method returns before
            ' the commit.
            supRollback()
            Exit Sub
        End If
        supCommitTrans()
    End Sub

    Private Sub CarregaVerba()

        Dim lrsMaiorVerba As DAORecordset

        glbSql = "SELECT MAX(cdVerba) as MaiorVerba FROM Verba"
        ' If this first query fails, nothing is loaded and both arrays keep their previous
        ' contents.
        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, lrsMaiorVerba) Then
        Else
            If Not lrsMaiorVerba.EOF Then
                ' Sizing the array to the largest code lets it be indexed by cdVerba itself; codes
                ' that have no Verba leave empty slots.
                ReDim arrayVerbaApontador(lrsMaiorVerba!MaiorVerba.Value)
            End If
            '        Redim a rray com capacidade grande porque sera usado não é realizada nenhuma
            '        alteração no array

            glbSql = "SELECT verba.cdVerba,verba.sqCalculo,formula.* FROM Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula ORDER BY verba.sqcalculo DESC"
            ' The same recordset variable is reused for this query; the LEFT JOIN keeps Verba rows
            ' that have no Formula, and their formula fields come back Null.
            If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, lrsMaiorVerba) Then
            Else
                ' MoveLast
                ' Permite contar o número exato de registros porque todos os registros
                ' foram acessados.
                Call lrsMaiorVerba.MoveLast(0)
                ' Returns to the first row after MoveLast, so the loop below reads every record.
                lrsMaiorVerba.MoveFirst()

                ' Filling starts at slot 1 and slot 0 stays empty, so the array gets RecordCount +
                ' 1 elements.
                ReDim arrayVerbaSequencia(lrsMaiorVerba.RecordCount)
                x = 0
                Do While Not lrsMaiorVerba.EOF
                    x = x + 1
                    arrayVerbaSequencia(x).cdVerba = lrsMaiorVerba!cdVerba.Value
                    arrayVerbaSequencia(x).SqCalculo = lrsMaiorVerba!SqCalculo.Value
                    ' Null formula fields get defaults: 0 for the code, "& #" for the composition,
                    ' and -1 for both stage numbers.
                    arrayVerbaSequencia(x).CdFormula = IIf(IsNull(lrsMaiorVerba!CdFormula.Value), 0, lrsMaiorVerba!CdFormula.Value)
                    arrayVerbaSequencia(x).dsFormula = IIf(IsNull(lrsMaiorVerba!dsComposicaoFormula.Value), "& #", lrsMaiorVerba!dsComposicaoFormula.Value)
                    arrayVerbaSequencia(x).nrEtapaBaseCalculo = IIf(IsNull(lrsMaiorVerba!nrEtapaBaseCalculo.Value), -1, lrsMaiorVerba!nrEtapaBaseCalculo.Value)
                    arrayVerbaSequencia(x).nrEtapaComplemento = IIf(IsNull(lrsMaiorVerba!nrEtapaComplemento.Value), -1, lrsMaiorVerba!nrEtapaComplemento.Value)
                    ' inMovimentou não existe no recorset o campo é utilizado somente no programa original
                    arrayVerbaSequencia(x).inMovimentou = 0
                    ' Example: if Verba 5 has sqCalculo 20 and Verba 3 has 10, the descending
                    ' order puts 5 in slot 1 and 3 in slot 2, so arrayVerbaApontador(5).Apontador
                    ' = 1 and arrayVerbaApontador(3).Apontador = 2.
                    arrayVerbaApontador(lrsMaiorVerba!cdVerba.Value).Apontador = x
                    lrsMaiorVerba.MoveNext()
                Loop
            End If

            lrsMaiorVerba.Close()
        End If
    End Sub

    Private Sub MostraLabelIncidenciaPessoa()
        Dim cont As Short
        Dim lstrFieldName As String = ""

        ' The label starts hidden and is shown again only if some cell passes both tests below.
        Me.lblIncidenciaPessoa.Visible = False
        ' The walk moves the grid's data cursor; afterwards it is set back to trgParcela.RowIndex
        ' so the selected row is kept.
        Call Me.glfGridParcela.Dados.MoveFirst()

        Do While Not Me.glfGridParcela.Dados.EOF
            For cont = 1 To System.Convert.ToInt16(Me.glfGridParcela.Dados.FieldCount)
                ' Fields are named C1 to Cn. Characters 3–4 of a cell give its kind, and for VM,
                ' VI, QM or QI, characters 5–8 hold the Verba code. For example, a cell whose
                ' characters 5–8 are 0012 checks Verba 12.
                lstrFieldName = VB.Mid(Me.glfGridParcela.Dados.FieldByName("C" & cont).AsString, 3, 2)
                If lstrFieldName = "VM" Or lstrFieldName = "VI" Or lstrFieldName = "QM" Or lstrFieldName = "QI" Then
                    If EhIncidenciaCalculoPessoa(VB.Mid(Me.glfGridParcela.Dados.FieldByName("C" & cont).AsString, 5, 4)) Then
                        Me.lblIncidenciaPessoa.Visible = True
                        ' Exit Do leaves both loops at the first match, so no further queries run.
                        Exit Do
                    End If
                End If
            Next cont
            Call Me.glfGridParcela.Dados.MoveNext()
        Loop
        'VERIFICAR SE EXISTE REGISTROS DESTAS VERBAS
        Me.glfGridParcela.Dados.Index = Me.trgParcela.RowIndex
    End Sub

    Private Function EhIncidenciaCalculoPessoa(ByVal parcdVerba As Short) As Boolean
        ' Returns True only when Verba parcdVerba has at least one IncidenciaCalculo row with
        ' inValorPessoa = -1; the code is placed into the SQL text as a number.
        EhIncidenciaCalculoPessoa = supExisteSQL("Select Verba.cdVerba from Verba inner Join IncidenciaCalculo" & _
                                                    " on IncidenciaCalculo.cdVerba = Verba.cdVerba" & _
                                                    " where Verba.cdVerba = " & parcdVerba & _
                                                    " and inValorPessoa = -1", 0, glbDatabaseEmpresaODBC)
    End Function

#End Region

End Class
