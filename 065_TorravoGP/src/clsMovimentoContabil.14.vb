' Writes movement rows into ICMovimento from a work recordset and later clears the retention work
' data. InsereRegistro1 copies most columns from the current row of PsnpWork, takes the value,
' expense code, retention pay item and retention category from its arguments, and runs the INSERT
' on the company ODBC database. LimpaTabelaWorkRetencao deletes the flagged rows of the work
' table, then drops the retention work table and its stored procedure, each step only if the one
' before it succeeded. Both methods build their SQL in the shared glbSQL, so each call overwrites
' whatever statement was left there.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports VB = Microsoft.VisualBasic
Imports System.Threading.Thread

Imports GARMETIX.eSocial.eSocialFila

Imports VBLibrary
Imports VBLibrary.VB6Methods

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports GARMETIX.eSocial.eSocialFila.eSocialFila
Partial Public Class clsMovimentoContabil

    ''' <summary>
    ''' Builds a single INSERT by concatenating values from PsnpWork's current row, so the caller
    ''' must position the recordset on a valid record first. Returns whatever supExecutaSQL returns
    ''' for that statement.
    ''' </summary>
    Function InsereRegistro1(ByVal PsnpWork As DAORecordset, ByVal PVerbaRetencao As Short, ByVal pcdCategoriaEconomicaRetencao As String, ByVal PValor As Double, ByVal parcdDespesa As Double) As Short

        'CS2013080012 include campos cdverbaRetencao e cdCategoriaEconomicaRetencao

        glbSQL = "INSERT INTO ICMovimento "
        ' The 38 column names here pair one-to-one, in order, with the 38 values after VALUES, so
        ' adding or moving a column means editing both lists at the same position.
        glbSQL = glbSQL & "           ( cdTipoIntegracao "
        glbSQL = glbSQL & "           , cdVerba "
        glbSQL = glbSQL & "           , cdCategoriaEconomica "
        glbSQL = glbSQL & "           , cdTipoDespesa "
        glbSQL = glbSQL & "           , dtLancamento "
        glbSQL = glbSQL & "           , idLancamento "
        glbSQL = glbSQL & "           , tpNatureza "
        glbSQL = glbSQL & "           , inRetificacao "
        glbSQL = glbSQL & "           , vlLotacao "
        glbSQL = glbSQL & "           , cdTipoDespesaRetencao "
        glbSQL = glbSQL & "           , cdMatricula "
        glbSQL = glbSQL & "           , sqContrato "
        glbSQL = glbSQL & "           , nrAnoExercicio "
        glbSQL = glbSQL & "           , nrMesExercicio "
        glbSQL = glbSQL & "           , tpCalculo "
        glbSQL = glbSQL & "           , sqHabilitacao "
        glbSQL = glbSQL & "           , cdContaContabil "
        glbSQL = glbSQL & "           , cdDespesa "
        glbSQL = glbSQL & "           , cdFornecedor "
        glbSQL = glbSQL & "           , cdUnidadeFinanceira "
        glbSQL = glbSQL & "           , cdObjetoDespesa "
        glbSQL = glbSQL & "           , cdContaExercicioAPagar "
        glbSQL = glbSQL & "           , cdBancoCaixa "
        glbSQL = glbSQL & "           , cdFonteRecurso "
        glbSQL = glbSQL & "           , cdContraFonteRecurso "
        glbSQL = glbSQL & "           , cdCentroCusto "
        glbSQL = glbSQL & "           , cdFornecedorRetencao "
        glbSQL = glbSQL & "           , cdUnidadeGestora "
        glbSQL = glbSQL & "           , cdConvenio "
        glbSQL = glbSQL & "           , idEducacao "
        glbSQL = glbSQL & "           , nrContrato "
        glbSQL = glbSQL & "           , cdAplicacao "
        glbSQL = glbSQL & "           , cdTCE "
        glbSQL = glbSQL & "           , cdLocalContabilVerba "
        glbSQL = glbSQL & "           , cdLocalContabil "
        glbSQL = glbSQL & "           , cdReferencia "
        glbSQL = glbSQL & "           , cdVerbaRetencao "
        glbSQL = glbSQL & "           , cdCategoriaRetencao )"
        glbSQL = glbSQL & "     VALUES "
        ' Values not wrapped in TrataNulo are pasted in as their raw text, so these fields are
        ' expected to hold a value on every row.
        glbSQL = glbSQL & "           ( " & PsnpWork("cdTipoIntegracao").Value
        glbSQL = glbSQL & "           , " & PsnpWork("cdverba").Value
        glbSQL = glbSQL & "           , '" & PsnpWork("cdCategoriaEconomica").Value & "'"
        glbSQL = glbSQL & "           , '" & PsnpWork("cdTipoDespesa").Value & "'"
        ' The date is written as a #…# literal in month/day/year order, which is the date syntax
        ' this SQL expects no matter what the machine's locale is.
        glbSQL = glbSQL & "           , #" & Format6(PsnpWork("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "           , '" & PsnpWork("idLancamento").Value & "'"
        glbSQL = glbSQL & "           , '" & PsnpWork("tpNatureza").Value & "'"
        glbSQL = glbSQL & "           , '" & PsnpWork("inRetificacao").Value & "'"
        ' vlLotacao takes the PValor argument rather than any value from the row. It is converted
        ' so its decimal separator matches what the SQL text expects.
        glbSQL = glbSQL & "           , " & supConverteNumeroFormatoAmericano(PValor)
        ' cdTipoDespesaRetencao is always inserted as the constant 1, whatever the source row
        ' holds.
        glbSQL = glbSQL & "           , 1"  'nao atualiza tipo de despesa da verba principal
        glbSQL = glbSQL & "           , " & PsnpWork("cdMatricula").Value
        glbSQL = glbSQL & "           , " & PsnpWork("Sqcontrato").Value
        glbSQL = glbSQL & "           , " & PsnpWork("nrAnoExercicio").Value
        glbSQL = glbSQL & "           , " & PsnpWork("nrMesExercicio").Value
        glbSQL = glbSQL & "           , " & PsnpWork("tpCalculo").Value
        glbSQL = glbSQL & "           , " & PsnpWork("sqHabilitacao").Value
        ' TrataNulo with "V" is used for the nullable numeric codes. The text column cdConvenio
        ' below uses "S" and is wrapped in quotes instead.
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdContaContabil").Value, "V")
        ' cdDespesa comes from the parcdDespesa argument and not from the row.
        glbSQL = glbSQL & "           , " & TrataNulo(parcdDespesa, "V")
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdFornecedor").Value, "V")
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdUnidadeFinanceira").Value, "V")
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdObjetoDespesa").Value, "V")
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdContaExercicioAPagar").Value, "V")
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdBancoCaixa").Value, "V")
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdFonteRecurso").Value, "V")
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdContraFonteRecurso").Value, "V")
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdCentroCusto").Value, "V")
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdFornecedorRetencao").Value, "V")
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdUnidadeGestora").Value, "V")
        glbSQL = glbSQL & "           , '" & TrataNulo(PsnpWork("cdConvenio").Value, "S") & "'"
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("idEducacao").Value, "V")
        glbSQL = glbSQL & "           , '" & PsnpWork("nrContrato").Value & "'"
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdAplicacao").Value, "V")
        glbSQL = glbSQL & "           , " & TrataNulo(PsnpWork("cdTCE").Value, "V")
        glbSQL = glbSQL & "           , " & PsnpWork("cdLocalContabilVerba").Value
        glbSQL = glbSQL & "           , " & PsnpWork("cdLocalContabil").Value
        glbSQL = glbSQL & "           , " & PsnpWork("cdReferencia").Value
        ' The retention pay item and its category come from the arguments; the category is
        ' inserted as quoted text.
        glbSQL = glbSQL & "           , " & PVerbaRetencao
        glbSQL = glbSQL & "           , '" & pcdCategoriaEconomicaRetencao & "'  )"
        InsereRegistro1 = supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Removes work-table rows for the pay items listed in locAtualizarVerbasRetencao whose
    ''' cdVerbaRetencao is -1. It then drops locNomeTabelaRetencaoWork and its procedure, named SP_
    ''' followed by the table name.
    ''' </summary>
    Private Sub LimpaTabelaWorkRetencao()

        'CS2013080012  apagar registros anteriores referente a verba retencao

        glbSQL = "Delete * from " & locTabelaWorkFicha

        ' Cuts off the last character of the list, so locAtualizarVerbasRetencao must end with a
        ' trailing separator. For example, "12,15," becomes "12,15" inside the IN clause. The list
        ' also has to hold at least one code.
        glbSQL = glbSQL & "   where cdVerba in (" & Mid$(locAtualizarVerbasRetencao, 1, Len6(locAtualizarVerbasRetencao) - 1) & ")"
        ' Only rows flagged with cdVerbaRetencao = -1 are removed; other rows for the same pay
        ' items stay.
        glbSQL = glbSQL & "   and cdVerbaRetencao = -1"

        ' The table and procedure are dropped only when the delete reports success, so a failed
        ' delete leaves both in place.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOPENDYNASET, glbPlataforma) = True Then

            ' apaga tabela 
            glbSQL = "Drop Table " & locNomeTabelaRetencaoWork

            ' The procedure drop is attempted only after the table drop succeeds.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOPENDYNASET, glbPlataforma) = True Then
                glbSQL = "Drop Procedure SP_" & locNomeTabelaRetencaoWork

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOPENDYNASET, glbPlataforma) Then

                End If
            End If

        End If

    End Sub

End Class
