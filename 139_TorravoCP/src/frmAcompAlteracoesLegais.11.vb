' Copies the rows of one version of a table into new rows tagged with an alteration type, then
' finds and removes those tagged rows through the DefinicaoMetasFisicas services, for the
' legal-changes tracking form. funDuplicaMetaAcoesItens and funDuplicaMetaAcoesValor each build
' and run a single INSERT ... SELECT. funExcluiDefinicaoMetaValor and
' funExcluiDefinicaoMetaEstagio both take their ID list from funRetornaSQLExclusaoDefinicaoMeta.
' All of them read the shared values glfNrAlteracao (the version selected) and mdGCNUMEROALTERACAO
' (the type tag) and run against modConstantesGerais.glbDataBasePAODBC, so these must be set
' before any call. funConsisteDados forwards a consistency check, and typValores holds three
' decimal amounts.
Option Strict Off
Option Explicit On

Imports SUControls.Constantes
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmAcompAlteracoesLegais
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Copies the rows of parTabMetaItens that pass the filters below into new rows of the same
    ''' table that keep every listed column except idTipoRegistro, which takes mdGCNUMEROALTERACAO.
    ''' Returns what supExecutaSQL reports: True when the statement ran, False otherwise. The table
    ''' name, key column and parChave go into the SQL text as given, so parChave must already be a
    ''' literal the database can compare with parCampoChave, such as a number.
    ''' </summary>
    Private Function funDuplicaMetaAcoesItens(ByVal parTabMetaItens As String, _
                                              ByVal parCampoChave As String, _
                                              ByVal parChave As String, _
                                              ByVal parModulo As String) As Boolean

        Dim strSQL As String

        ' The column list here and the SELECT list below are matched by position, so a column
        ' added to one must be added at the same place in the other, or values land in the wrong
        ' columns or the statement fails.
        strSQL = "INSERT INTO " & parTabMetaItens
        strSQL = strSQL & " (" & parCampoChave & ","
        strSQL = strSQL & "nrVersao,"
        strSQL = strSQL & "idTipoRegistro,"
        strSQL = strSQL & "cdOrgao,"
        strSQL = strSQL & "cdUnidade,"
        strSQL = strSQL & "cdDepartamento,"
        strSQL = strSQL & "cdPrograma,"
        strSQL = strSQL & "cdDestino,"
        strSQL = strSQL & "cdProjetoAtividade,"
        strSQL = strSQL & "cdSubProjetoSubAtividade,"
        strSQL = strSQL & "dtAnoExercicio,"
        strSQL = strSQL & "dtMovimento,"
        strSQL = strSQL & "Quantidade,"
        strSQL = strSQL & "Valor,"
        strSQL = strSQL & "Saldo,"
        strSQL = strSQL & "dsJustificativa,"
        strSQL = strSQL & "cdFuncao,"
        strSQL = strSQL & "cdSubFuncao,"
        strSQL = strSQL & "cdUnidadeGestora,"
        strSQL = strSQL & "nrFundamentoLegal,"
        strSQL = strSQL & "idFundamentoLegal,"
        strSQL = strSQL & "idOperacao,"
        strSQL = strSQL & "ValorProprio,"
        strSQL = strSQL & "ValorVinculado,"
        strSQL = strSQL & "nrVersaoOrigem) "
        strSQL = strSQL & "SELECT " & parTabMetaItens & "." & parCampoChave & ", "
        strSQL = strSQL & parTabMetaItens & ".nrVersao, "
        ' This third position feeds idTipoRegistro, so each copy is marked with
        ' mdGCNUMEROALTERACAO while nrVersao is copied unchanged from the source row; a copy
        ' differs from its original only by this tag.
        strSQL = strSQL & mdGCNUMEROALTERACAO & ", "
        strSQL = strSQL & parTabMetaItens & ".cdOrgao,"
        strSQL = strSQL & parTabMetaItens & ".cdUnidade,"
        strSQL = strSQL & parTabMetaItens & ".cdDepartamento,"
        strSQL = strSQL & parTabMetaItens & ".cdPrograma,"
        strSQL = strSQL & parTabMetaItens & ".cdDestino,"
        strSQL = strSQL & parTabMetaItens & ".cdProjetoAtividade,"
        strSQL = strSQL & parTabMetaItens & ".cdSubProjetoSubAtividade,"
        strSQL = strSQL & parTabMetaItens & ".dtAnoExercicio,"
        strSQL = strSQL & parTabMetaItens & ".dtMovimento,"
        strSQL = strSQL & parTabMetaItens & ".Quantidade,"
        strSQL = strSQL & parTabMetaItens & ".Valor,"
        strSQL = strSQL & parTabMetaItens & ".Saldo,"
        strSQL = strSQL & parTabMetaItens & ".dsJustificativa,"
        strSQL = strSQL & parTabMetaItens & ".cdFuncao,"
        strSQL = strSQL & parTabMetaItens & ".cdSubFuncao,"
        strSQL = strSQL & parTabMetaItens & ".cdUnidadeGestora,"
        strSQL = strSQL & parTabMetaItens & ".nrFundamentoLegal,"
        strSQL = strSQL & parTabMetaItens & ".idFundamentoLegal,"
        strSQL = strSQL & parTabMetaItens & ".idOperacao,"
        strSQL = strSQL & parTabMetaItens & ".ValorProprio,"
        strSQL = strSQL & parTabMetaItens & ".ValorVinculado,"
        strSQL = strSQL & parTabMetaItens & ".nrVersaoOrigem"
        strSQL = strSQL & "  FROM " & parTabMetaItens
        ' glfNrAlteracao is concatenated unquoted and limits the source rows to that single
        ' version.
        strSQL = strSQL & " WHERE " & parTabMetaItens & ".nrVersao = " & glfNrAlteracao
        If parModulo = "LDO" Then
            ' For the LDO module, a source row is skipped when the table already holds a row with
            ' the same reference year, version, cd codes, movement date and exercise year whose
            ' idTipoRegistro is 5.
            strSQL = strSQL & " AND NOT EXISTS (SELECT TOP 1 1 FROM " & parTabMetaItens & " as " & parTabMetaItens & "2"
            strSQL = strSQL & "                  WHERE " & parTabMetaItens & "2.DtAnoReferencia = " & parTabMetaItens & ".DtAnoReferencia"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.NrVersao = " & parTabMetaItens & ".NrVersao"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.CdOrgao = " & parTabMetaItens & ".CdOrgao"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.CdUnidade = " & parTabMetaItens & ".CdUnidade"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.CdDepartamento = " & parTabMetaItens & ".CdDepartamento"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.CdPrograma = " & parTabMetaItens & ".CdPrograma"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.CdDestino = " & parTabMetaItens & ".CdDestino"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.CdProjetoAtividade = " & parTabMetaItens & ".CdProjetoAtividade"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.CdSubProjetoSubAtividade = " & parTabMetaItens & ".CdSubProjetoSubAtividade"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.CdFuncao = " & parTabMetaItens & ".CdFuncao"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.CdSubFuncao = " & parTabMetaItens & ".CdSubFuncao"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.DtMovimento = " & parTabMetaItens & ".DtMovimento"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.DtAnoExercicio = " & parTabMetaItens & ".DtAnoExercicio"
            strSQL = strSQL & "                    AND " & parTabMetaItens & "2.idTipoRegistro = 5)"
        End If

        ' Precedence makes this (parModulo = mdGCPLANOPLURIANUAL) Or glbModuloLDO Or
        ' (glfNrAlteracao = 1). When any of these holds, only rows whose parCampoChave equals
        ' parChave are copied; otherwise the whole version is copied, whatever parChave is. The
        ' AND comes after the closed NOT EXISTS, so it filters the outer query in both modules.
        If parModulo = mdGCPLANOPLURIANUAL Or glbModuloLDO Or glfNrAlteracao = 1 Then
            strSQL = strSQL & "    AND " & parTabMetaItens & "." & parCampoChave & " = " & parChave
        End If

        If Not supExecutaSQL(strSQL, 0, modConstantesGerais.glbDataBasePAODBC) Then
            funDuplicaMetaAcoesItens = False
        Else
            funDuplicaMetaAcoesItens = True
        End If

    End Function

    ''' <summary>
    ''' Performs the same copy as funDuplicaMetaAcoesItens, but on the value table. That table
    ''' carries the eight category levels, cdCategoria, cdSequencia, cdFonteRecurso and
    ''' idNaturezaDespesa in place of Quantidade, Saldo, dsJustificativa, ValorProprio and
    ''' ValorVinculado. New rows again get idTipoRegistro = mdGCNUMEROALTERACAO, and the result is
    ''' the success flag from supExecutaSQL.
    ''' </summary>
    Private Function funDuplicaMetaAcoesValor(ByVal parTabMetaValor As String, _
                                              ByVal parCampoChave As String, _
                                              ByVal parChave As String, _
                                              ByVal parModulo As String) As Boolean

        Dim strSQL As String

        ' As in the items copy, the INSERT and SELECT lists pair by position; idTipoRegistro is
        ' third in both and is fed by mdGCNUMEROALTERACAO at the matching place.
        strSQL = "INSERT INTO " & parTabMetaValor
        strSQL = strSQL & " (" & parCampoChave & ","
        strSQL = strSQL & "NrVersao,"
        strSQL = strSQL & "idTipoRegistro,"
        strSQL = strSQL & "cdOrgao,"
        strSQL = strSQL & "cdUnidade,"
        strSQL = strSQL & "cdDepartamento,"
        strSQL = strSQL & "cdPrograma,"
        strSQL = strSQL & "cdDestino,"
        strSQL = strSQL & "cdProjetoAtividade,"
        strSQL = strSQL & "cdSubProjetoSubAtividade,"
        strSQL = strSQL & "dtAnoExercicio,"
        strSQL = strSQL & "dtMovimento,"
        strSQL = strSQL & "cdCategoriaNivel1,"
        strSQL = strSQL & "cdCategoriaNivel2,"
        strSQL = strSQL & "cdCategoriaNivel3,"
        strSQL = strSQL & "cdCategoriaNivel4,"
        strSQL = strSQL & "cdCategoriaNivel5,"
        strSQL = strSQL & "cdCategoriaNivel6,"
        strSQL = strSQL & "cdCategoriaNivel7,"
        strSQL = strSQL & "cdCategoriaNivel8,"
        strSQL = strSQL & "cdCategoria,"
        strSQL = strSQL & "Valor,"
        strSQL = strSQL & "cdFuncao,"
        strSQL = strSQL & "cdSubFuncao,"
        strSQL = strSQL & "cdSequencia,"
        strSQL = strSQL & "cdUnidadeGestora,"
        strSQL = strSQL & "nrFundamentoLegal,"
        strSQL = strSQL & "idFundamentoLegal,"
        strSQL = strSQL & "idOperacao,"
        strSQL = strSQL & "cdFonteRecurso,"
        strSQL = strSQL & "nrVersaoOrigem,"
        strSQL = strSQL & "idNaturezaDespesa"
        strSQL = strSQL & ") "
        strSQL = strSQL & "SELECT " & parTabMetaValor & "." & parCampoChave & ", "
        strSQL = strSQL & parTabMetaValor & ".nrVersao, "
        strSQL = strSQL & mdGCNUMEROALTERACAO & ", "
        strSQL = strSQL & parTabMetaValor & ".cdOrgao,"
        strSQL = strSQL & parTabMetaValor & ".cdUnidade,"
        strSQL = strSQL & parTabMetaValor & ".cdDepartamento,"
        strSQL = strSQL & parTabMetaValor & ".cdPrograma,"
        strSQL = strSQL & parTabMetaValor & ".cdDestino,"
        strSQL = strSQL & parTabMetaValor & ".cdProjetoAtividade,"
        strSQL = strSQL & parTabMetaValor & ".cdSubProjetoSubAtividade,"
        strSQL = strSQL & parTabMetaValor & ".dtAnoExercicio,"
        strSQL = strSQL & parTabMetaValor & ".dtMovimento,"
        strSQL = strSQL & parTabMetaValor & ".cdCategoriaNivel1,"
        strSQL = strSQL & parTabMetaValor & ".cdCategoriaNivel2,"
        strSQL = strSQL & parTabMetaValor & ".cdCategoriaNivel3,"
        strSQL = strSQL & parTabMetaValor & ".cdCategoriaNivel4,"
        strSQL = strSQL & parTabMetaValor & ".cdCategoriaNivel5,"
        strSQL = strSQL & parTabMetaValor & ".cdCategoriaNivel6,"
        strSQL = strSQL & parTabMetaValor & ".cdCategoriaNivel7,"
        strSQL = strSQL & parTabMetaValor & ".cdCategoriaNivel8,"
        strSQL = strSQL & parTabMetaValor & ".cdCategoria,"
        strSQL = strSQL & parTabMetaValor & ".Valor,"
        strSQL = strSQL & parTabMetaValor & ".cdFuncao,"
        strSQL = strSQL & parTabMetaValor & ".cdSubFuncao,"
        strSQL = strSQL & parTabMetaValor & ".cdSequencia,"
        strSQL = strSQL & parTabMetaValor & ".cdUnidadeGestora,"
        strSQL = strSQL & parTabMetaValor & ".nrFundamentoLegal,"
        strSQL = strSQL & parTabMetaValor & ".idFundamentoLegal,"
        strSQL = strSQL & parTabMetaValor & ".idOperacao,"
        strSQL = strSQL & parTabMetaValor & ".cdFonteRecurso,"
        strSQL = strSQL & parTabMetaValor & ".nrVersaoOrigem, "
        strSQL = strSQL & parTabMetaValor & ".idNaturezaDespesa "
        strSQL = strSQL & "  FROM " & parTabMetaValor
        strSQL = strSQL & " WHERE " & parTabMetaValor & ".nrVersao = " & glfNrAlteracao
        ' Unlike the items copy, this LDO check does not compare DtMovimento, so a value row is
        ' skipped when a type-5 row matches on the other keys even if its movement date differs.
        If parModulo = "LDO" Then
            strSQL = strSQL & " AND NOT EXISTS (SELECT TOP 1 1 FROM " & parTabMetaValor & " as " & parTabMetaValor & "2"
            strSQL = strSQL & "                  WHERE " & parTabMetaValor & "2.DtAnoReferencia = " & parTabMetaValor & ".DtAnoReferencia"
            strSQL = strSQL & "                    AND " & parTabMetaValor & "2.NrVersao = " & parTabMetaValor & ".NrVersao"
            strSQL = strSQL & "                    AND " & parTabMetaValor & "2.CdOrgao = " & parTabMetaValor & ".CdOrgao"
            strSQL = strSQL & "                    AND " & parTabMetaValor & "2.CdUnidade = " & parTabMetaValor & ".CdUnidade"
            strSQL = strSQL & "                    AND " & parTabMetaValor & "2.CdDepartamento = " & parTabMetaValor & ".CdDepartamento"
            strSQL = strSQL & "                    AND " & parTabMetaValor & "2.CdPrograma = " & parTabMetaValor & ".CdPrograma"
            strSQL = strSQL & "                    AND " & parTabMetaValor & "2.CdDestino = " & parTabMetaValor & ".CdDestino"
            strSQL = strSQL & "                    AND " & parTabMetaValor & "2.CdProjetoAtividade = " & parTabMetaValor & ".CdProjetoAtividade"
            strSQL = strSQL & "                    AND " & parTabMetaValor & "2.CdSubProjetoSubAtividade = " & parTabMetaValor & ".CdSubProjetoSubAtividade"
            strSQL = strSQL & "                    AND " & parTabMetaValor & "2.CdFuncao = " & parTabMetaValor & ".CdFuncao"
            strSQL = strSQL & "                    AND " & parTabMetaValor & "2.CdSubFuncao = " & parTabMetaValor & ".CdSubFuncao"
            strSQL = strSQL & "                    AND " & parTabMetaValor & "2.DtAnoExercicio = " & parTabMetaValor & ".DtAnoExercicio"
            strSQL = strSQL & "                    AND " & parTabMetaValor & "2.idTipoRegistro = 5)"
        End If

        ' Applies the same key filter and precedence as in funDuplicaMetaAcoesItens; when none of
        ' the three conditions holds, every row of the version is copied.
        If parModulo = mdGCPLANOPLURIANUAL Or glbModuloLDO Or glfNrAlteracao = 1 Then
            strSQL = strSQL & " AND " & parTabMetaValor & "." & parCampoChave & " = " & parChave
        End If

        If Not supExecutaSQL(strSQL, 0, modConstantesGerais.glbDataBasePAODBC) Then
            funDuplicaMetaAcoesValor = False
        Else
            funDuplicaMetaAcoesValor = True
        End If

    End Function

    ''' <summary>
    ''' Removes, one at a time through DefinicaoMetasFisicasValorServico.RemoverMetasFisicasPPA,
    ''' each row whose ID is returned by the query from funRetornaSQLExclusaoDefinicaoMeta. Returns
    ''' False when the query fails or at the first removal that fails, leaving the remaining IDs
    ''' untouched; this method does not undo removals made before that point. An empty result
    ''' returns True.
    ''' </summary>
    Private Function funExcluiDefinicaoMetaValor(ByVal parTabMeta As String, _
                                  ByVal parCampoChave As String, _
                                  ByVal parChave As Short, _
                                  ByVal parModulo As String) As Boolean

        Dim rs As DAORecordset
        Dim sql As String = funRetornaSQLExclusaoDefinicaoMeta(parTabMeta, parCampoChave, parChave, parModulo)
        Dim service As New DefinicaoMetasFisicasValorServico(False)

        ' When the query fails, rs is neither read nor closed and the method only reports False.
        If Not supConsultaSQL(sql, 0, modConstantesGerais.glbDataBasePAODBC, rs) Then
            Return False
        End If

        Do While Not rs.EOF
            ' The ID is converted with CInt, so a value outside the Integer range raises an
            ' exception instead of producing False.
            If Not service.RemoverMetasFisicasPPA(CInt(rs.Item("ID").Value), modConstantesGerais.glbDataBasePAODBC) Then
                rs.Close()
                Return False
            End If
            rs.MoveNext()
        Loop

        rs.Close()
        Return True

    End Function

    ''' <summary>
    ''' Runs the same loop as funExcluiDefinicaoMetaValor over the same ID query, but removes
    ''' through DefinicaoMetasFisicasEstagioServico. It stops at the first failure and returns True
    ''' for an empty result.
    ''' </summary>
    Private Function funExcluiDefinicaoMetaEstagio(ByVal parTabMeta As String, _
                                  ByVal parCampoChave As String, _
                                  ByVal parChave As Short, _
                                  ByVal parModulo As String) As Boolean
        Dim rs As DAORecordset
        Dim sql As String = funRetornaSQLExclusaoDefinicaoMeta(parTabMeta, parCampoChave, parChave, parModulo)
        Dim service As New DefinicaoMetasFisicasEstagioServico(False)

        If Not supConsultaSQL(sql, 0, modConstantesGerais.glbDataBasePAODBC, rs) Then
            Return False
        End If

        Do While Not rs.EOF
            If Not service.RemoverMetasFisicasPPA(CInt(rs.Item("ID").Value), modConstantesGerais.glbDataBasePAODBC) Then
                rs.Close()
                Return False
            End If
            rs.MoveNext()
        Loop

        rs.Close()
        Return True

    End Function

    ''' <summary>
    ''' Builds the query for the IDs to remove: rows of parTabMeta in version glfNrAlteracao whose
    ''' idTipoRegistro equals the numeric value of mdGCNUMEROALTERACAO, which is the tag the two
    ''' copy functions write. The query is optionally narrowed to one key.
    ''' </summary>
    Private Function funRetornaSQLExclusaoDefinicaoMeta(ByVal parTabMeta As String, _
                                  ByVal parCampoChave As String, _
                                  ByVal parChave As Short, _
                                  ByVal parModulo As String) As String

        Dim sql As String = "SELECT ID FROM " & parTabMeta & _
                            "  WHERE " & parTabMeta & ".nrVersao = " & glfNrAlteracao

        ' Uses the same precedence as the copy functions, so the key filter is added when
        ' parModulo equals mdGCPLANOPLURIANUAL, when glbModuloLDO holds or when glfNrAlteracao is
        ' 1. parChave is a Short here, so it is written as plain digits.
        If parModulo = mdGCPLANOPLURIANUAL Or glbModuloLDO Or glfNrAlteracao = 1 Then
            sql = sql & "    AND " & parTabMeta & "." & parCampoChave & " = " & parChave
        End If
        ' Val turns mdGCNUMEROALTERACAO into a number, reading any leading digits of text, so "7"
        ' gives idTipoRegistro = 7 and text with no leading digits gives 0. There is no LDO NOT
        ' EXISTS clause here, so every tagged row of the version is selected.
        sql = sql & "    AND idTipoRegistro = " & Val(mdGCNUMEROALTERACAO)
        Return sql

    End Function

    ''' <summary>
    ''' Passes every argument to PLGeral.frmVerificaErrosAlteracoesLegais.funConsisteDados and
    ''' returns its result; parMsg is forwarded ByRef, so a message set there can come back to this
    ''' method's caller.
    ''' </summary>
    Private Function funConsisteDados(ByVal parcdChavePrimaria As Short, _
                                      ByVal parnrVersao As Integer, _
                                      ByVal parDtAnoReferencia As Short, _
                                      ByVal parstatus As Short, _
                                      ByVal parAcao As Short, _
                                      ByRef parMsg As String) As Boolean

        funConsisteDados = PLGeral.frmVerificaErrosAlteracoesLegais.funConsisteDados(parcdChavePrimaria, _
                                                                                     parnrVersao, _
                                                                                     parDtAnoReferencia, _
                                                                                     parstatus, _
                                                                                     parAcao, _
                                                                                     parMsg)

    End Function

    ''' <summary>
    ''' Holds a fixed set of three decimal amounts, laid out for unmanaged code as a three-element
    ''' Currency array. A value made with the default parameterless initialisation leaves vlValores
    ''' as Nothing, so New with any Boolean, or InitializeUDT, must run before the array is indexed.
    ''' </summary>
    Friend Structure typValores
        Implements ICloneable

        ''' <summary>
        ''' SizeConst = 3 matches the three elements, indices 0 to 2, that InitializeUDT allocates;
        ''' changing one means changing the other.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3, ArraySubType:=UnmanagedType.Currency)> Dim vlValores() As Decimal

        ''' <summary>
        ''' dummyArg is ignored; it exists only to give the structure a constructor, because a VB
        ''' structure cannot declare a parameterless one.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            ' ReDim with an upper bound of 2 creates three zeroed elements, 0 to 2, and discards
            ' any values already held.
            ReDim vlValores(2)
        End Sub

        Public Function Clone() As typValores
            ' Assigning Me copies the structure, but vlValores still points at the same array, so
            ' the next line replaces it with the array returned by VB6Support.CloneArray6.
            Dim result As typValores = Me
            result.vlValores = VB6Support.CloneArray6(Of Decimal)(vlValores, False)
            Return result
        End Function

        ''' <summary>
        ''' This explicit ICloneable implementation returns the typed Clone result boxed as Object.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
    End Structure

End Class
