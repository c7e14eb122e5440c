' Data access for a per-job-position starting salary table, which links each position to a salary
' structure, group, band and level, or to a typed-in amount. Obtem reads every active position
' joined with its stored setting. Grava replaces the whole table with the rows of that container
' that carry a value. The *_Ler lookups read salary bands and structures by key. Each method that
' runs SQL, except the private table creator, first clears glfErro and fills it on failure, so
' TemErro and ObtemErro report only the latest call.
Option Explicit On
Friend Class clsSiapcCargoSalarioInicialDAL

	''' <summary>
	''' Holds the error text of the last SQL call; empty means it succeeded.
	''' </summary>
	Private glfErro As String = ""

	Public Function TemErro() As Boolean
		If glfErro <> "" Then
			TemErro = True
		Else
			TemErro = False
		End If
	End Function

	Public Function ObtemErro() As String
		ObtemErro = glfErro
	End Function

    ''' <summary>
    ''' Returns Nothing with glfErro set when the load fails. Any parCdCargo of 0 or less lists all
    ''' positions; a positive code narrows the result to that one position.
    ''' </summary>
    Public Function Obtem(ByVal parCdCargo As Short) As SULibrary.clsContainer

        Dim objResultado As New SULibrary.clsContainer
        Dim sSQL As String


        sSQL = "SELECT C.CdCargo AS CD_CARGO,"

        glfErro = ""

        sSQL = sSQL & " C.DsCargo AS DS_CARGO,"
        sSQL = sSQL & " TCE.CD_ESTRUTURA_SALARIAL,"
        sSQL = sSQL & " TCE.CD_FAIXA_SALARIAL,"
        sSQL = sSQL & " TCE.CD_GRUPO_FAIXA_SALARIAL,"
        sSQL = sSQL & " TCE.NR_SEQUENCIA_FAIXA,"
        sSQL = sSQL & " TCE.NR_NIVEL_SALARIAL,"
        sSQL = sSQL & " TCE.VL_INFORMADO,"
        sSQL = sSQL & " SF.vlFaixaSalarial as VL_FAIXA_SALARIAL,"
        sSQL = sSQL & " SE.dsMascara as DS_MASCARA_ESTRUTURA, "
        sSQL = sSQL & " TCE.CD_ESTRUTURA_SALARIAL AS CD_ESTRUTURA_SALARIAL_ANTERIOR,"
        sSQL = sSQL & " TCE.CD_GRUPO_FAIXA_SALARIAL AS CD_GRUPO_FAIXA_SALARIAL_ANTERIOR"
        ' LEFT JOINs keep positions with no stored starting salary, whose salary columns come back
        ' null, and keep stored rows whose band no longer exists in SALARIOFAIXA.
        sSQL = sSQL & " FROM CARGO C"
        sSQL = sSQL & " LEFT JOIN SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL TCE ON(TCE.CD_CARGO = C.CdCargo)"
        sSQL = sSQL & " LEFT JOIN SALARIOFAIXA SF ON (SF.cdEstruturaSalarial = TCE.CD_ESTRUTURA_SALARIAL"
        sSQL = sSQL & "                    AND SF.cdGrupoFaixaSalarial = TCE.CD_GRUPO_FAIXA_SALARIAL"
        sSQL = sSQL & "                    AND SF.nrSequenciaFaixa = TCE.NR_SEQUENCIA_FAIXA)"
        sSQL = sSQL & " LEFT JOIN SALARIOESTRUTURA SE ON (SE.cdEstruturaSalarial = SF.cdEstruturaSalarial)"
        ' A position with no deactivation date gets a far-future default, so it counts as active.
        ' The reference date is written as mm/dd/yyyy inside # delimiters.
        sSQL = sSQL & " WHERE COALESCE(C.dtDesativacao,'12/01/2999') > #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        If parCdCargo > 0 Then
            sSQL = sSQL & " AND C.cdCargo = " & CStr(parCdCargo)
        End If

        sSQL = sSQL & " Order By C.cdCargo"

        If Not objResultado.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Exit Function
        End If

        Obtem = objResultado

    End Function

	''' <summary>
	''' Runs a full replace: it deletes every stored row and then inserts from parObj. A row of
	''' parObj that is skipped therefore ends up with no stored setting. Returns False with glfErro
	''' set when the delete or any insert fails. A failed delete reaches lbl_Exit without setting a
	''' result, so the function returns its default of False.
	''' </summary>
	Public Function Grava(ByVal parObj As SULibrary.clsContainer, ByVal parMenu As String) As Boolean
		Dim comandoSQL As String
		Dim objFields As New SULibrary.clsContainer
		Dim LinhaSQL As String
        Dim LinhaAtualizacao As String = ""
        Dim strRetira As String = ""


        comandoSQL = "DELETE FROM SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL "

        LinhaAtualizacao = ""
		glfErro = ""
		If Not supExecutaSQL(comandoSQL, 0, glbDatabaseEmpresaODBC) Then
			glfErro = Err.Number & " - " & ErrorToString()
			GoTo lbl_Exit
		End If

		' The cursor is rewound first, because the caller may have left parObj at any position.
		parObj.MoveFirst()
		While Not parObj.EOF
			' A row is stored only if it has a position code and a nonzero band value or typed
			' amount. For example, CD_CARGO 5 with band value 0 and typed amount 1200 is inserted.
			' CD_CARGO 5 with both values at 0 is skipped.
			If parObj.FieldByName("CD_CARGO").AsInteger <> 0 And _
			   (parObj.FieldByName("VL_FAIXA_SALARIAL").AsCurrency <> 0 Or _
			    parObj.FieldByName("VL_INFORMADO").AsCurrency <> 0) Then

                Dim sTemp As String = ""

               LinhaSQL = "INSERT INTO SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL" & _
                          "(CD_CARGO" & _
                             ",CD_ESTRUTURA_SALARIAL" & _
                                ",CD_FAIXA_SALARIAL" & _
                                   ",CD_GRUPO_FAIXA_SALARIAL" & _
                                      ",NR_SEQUENCIA_FAIXA" & _
                                         ",NR_NIVEL_SALARIAL" & _
                                            ",VL_INFORMADO) VALUES (" & _
                           CStr(parObj.FieldByName("CD_CARGO").AsInteger) & "," & _
                           CStr(parObj.FieldByName("CD_ESTRUTURA_SALARIAL").AsInteger)

                ' The band code is the only text column. Its quotes are doubled and its mask is
                ' stripped before it is put between double quotes in the statement.
                sTemp = supDuplicaAspas(parObj.FieldByName("CD_FAIXA_SALARIAL").AsString)
                strRetira = supTiraMascara(sTemp, 0)

                If Not supExecutaSQL(LinhaSQL & _
                                         ",""" & strRetira & """," & _
                                         CStr(parObj.FieldByName("CD_GRUPO_FAIXA_SALARIAL").AsInteger) & "," & _
                                         CStr(parObj.FieldByName("NR_SEQUENCIA_FAIXA").AsInteger) & "," & _
                                         CStr(parObj.FieldByName("NR_NIVEL_SALARIAL").AsInteger) & "," & _
                                         supConverteNumeroFormatoAmericano(parObj.FieldByName("VL_INFORMADO").AsCurrency) & ")", _
                                         0, glbDatabaseEmpresaODBC) Then

                    glfErro = Err.Number & " - " & ErrorToString()
                    Return False
                End If

               ' Each inserted position writes its own audit entry under parMenu.
               LinhaAtualizacao = "INC SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL: " & CStr(parObj.FieldByName("CD_CARGO").AsInteger)
				Call supLogAtualizacao(parMenu, LinhaAtualizacao)

			End If
			parObj.MoveNext()
		End While
		Return True
lbl_Exit: 
	End Function

	''' <summary>
	''' Clears the whole table and writes one audit entry for it. Returns False with glfErro set
	''' when the delete fails.
	''' </summary>
	Public Function ExcluiTodas(ByVal parMenu As String) As Boolean
		Dim comandoSQL As String
		Dim LinhaAtualizacao As String
		LinhaAtualizacao = ""
        comandoSQL = "DELETE FROM SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL "
        ExcluiTodas = False

		glfErro = ""
		If Not supExecutaSQL(comandoSQL, 0, glbDatabaseEmpresaODBC) Then
			glfErro = Err.Number & " - " & ErrorToString()
			Exit Function
		End If

        LinhaAtualizacao = "EXC SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL"
		Call supLogAtualizacao(parMenu, LinhaAtualizacao)

		ExcluiTodas = True
	End Function

    ''' <summary>
    ''' Returns True at once when the audit check expression equals 0. Otherwise it runs the CREATE
    ''' statement and returns True only if that statement succeeds.
    ''' </summary>
    Private Function CriaTabela_SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL() As Boolean
        Dim SQL As String

        CriaTabela_SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL = False

        If (Not AuditaBaseDados_AuditaDB("GP", "SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL", " ", " ", 0)) = 0 Then

            Return True
        End If

        SQL = "CREATE TABLE dbo.SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL" & _
                           " (CD_CARGO                INTEGER NOT NULL," & _
                           " CD_ESTRUTURA_SALARIAL   INTEGER NULL," & _
                           " CD_FAIXA_SALARIAL       VARCHAR(50) NULL," & _
                           " CD_GRUPO_FAIXA_SALARIAL INTEGER NULL," & _
                           " NR_SEQUENCIA_FAIXA      INTEGER NULL," & _
                           " NR_NIVEL_SALARIAL       INTEGER NULL," & _
                           " VL_INFORMADO            FLOAT NULL" & _
                             "  CONSTRAINT Idx_SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL PRIMARY KEY CLUSTERED (CD_CARGO ASC)" & _
                           " )"



        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                     TipoRecordset.dbOpenSnapshot, _
                                     glbPlataforma) Then
            Exit Function
        End If

        CriaTabela_SELLEBEX_SIAPC_CARGO_SALARIO_INICIAL = True

    End Function

    ''' <summary>
    ''' Returns a recordset with at most one row from CargoSalarioFaixa, or Nothing with glfErro set
    ''' when the query fails. The caller inspects the recordset to see whether the table holds data.
    ''' </summary>
    Public Function CargoSalarioFaixa_Existe()
        Dim comandoSQL As String
        Dim objResultado As VBLibrary.DAORecordset
        comandoSQL = "Select top 1 nrNivelCargo from CargoSalarioFaixa"

        glfErro = ""

        CargoSalarioFaixa_Existe = Nothing


        If Not supConsultaSQL(comandoSQL, 0, glbDatabaseEmpresaODBC, objResultado) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Exit Function
        End If

        CargoSalarioFaixa_Existe = objResultado


    End Function

	''' <summary>
	''' Reads the single salary band for a structure, group and sequence. Returns Nothing with
	''' glfErro set on failure.
	''' </summary>
	Public Function SalarioFaixa_Ler(ByVal parEstrutura As Short, ByVal parGrupo As Short, ByVal parSequenciaFaixa As Short)
		Dim comandoSQL As String
		Dim objResultado As VBLibrary.DAORecordset
		comandoSQL = "Select * FROM SalarioFaixa "

		glfErro = ""

		SalarioFaixa_Ler = Nothing

		If Not supConsultaSQL(comandoSQL & _
		                      " Where cdEstruturaSalarial = " & CStr(parEstrutura) & _
		                      " and cdGrupoFaixaSalarial = " & CStr(parGrupo) & _
		                      " and nrSequenciaFaixa = " & CStr(parSequenciaFaixa), 0, glbDatabaseEmpresaODBC, objResultado) Then
			glfErro = Err.Number & " - " & ErrorToString()
			Exit Function
		End If

		SalarioFaixa_Ler = objResultado
	End Function

	''' <summary>
	''' Reads the salary structure row for one structure code. Returns Nothing with glfErro set on
	''' failure.
	''' </summary>
	Public Function SalarioEstrutura_Ler(ByVal parEstrutura As Short)
		Dim comandoSQL As String
		Dim objResultado As VBLibrary.DAORecordset
		comandoSQL = "Select * FROM SalarioEstrutura "

		glfErro = ""
		SalarioEstrutura_Ler = Nothing
		If Not supConsultaSQL(comandoSQL & _
		                      " Where cdEstruturaSalarial = " & CStr(parEstrutura), 0, glbDatabaseEmpresaODBC, objResultado) Then
			glfErro = Err.Number & " - " & ErrorToString()
			Exit Function
		End If
		SalarioEstrutura_Ler = objResultado
	End Function

    ''' <summary>
    ''' Lists every band of one group within a structure. Because of the extra "&gt; 0" condition, a
    ''' group code of 0 or less always yields an empty recordset.
    ''' </summary>
    Public Function Grupo_Faixa_Salarial_Ler(ByVal parEstrutura As Short, ByVal parGrupo As Short)
        Dim comandoSQL As String
        Dim objResultado As VBLibrary.DAORecordset
        comandoSQL = "Select * From SalarioFaixa "

        glfErro = ""
        Grupo_Faixa_Salarial_Ler = Nothing
        If Not supConsultaSQL(comandoSQL & _
                              " Where cdEstruturaSalarial = " & CStr(parEstrutura) & _
                              " and cdGrupoFaixaSalarial = " & CStr(parGrupo) & _
                              " and cdGrupoFaixaSalarial > 0 ", 0, glbDatabaseEmpresaODBC, objResultado) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Exit Function
        End If
        Grupo_Faixa_Salarial_Ler = objResultado
    End Function

    ''' <summary>
    ''' Same lookup as SalarioFaixa_Ler, except that a group code of 0 or less yields no rows.
    ''' </summary>
    Public Function Faixa_Salarial_Ler(ByVal parEstrutura As Short, ByVal parGrupo As Short, ByVal parSequenciaFaixa As Short)
        Dim comandoSQL As String
        Dim objResultado As VBLibrary.DAORecordset
        comandoSQL = "Select * From SalarioFaixa "

        glfErro = ""
        Faixa_Salarial_Ler = Nothing
        If Not supConsultaSQL(comandoSQL & _
                              " Where cdEstruturaSalarial = " & CStr(parEstrutura) & _
                              " and cdGrupoFaixaSalarial = " & CStr(parGrupo) & _
                              " and nrSequenciaFaixa = " & CStr(parSequenciaFaixa) & _
                              " and cdGrupoFaixaSalarial > 0 ", 0, glbDatabaseEmpresaODBC, objResultado) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Exit Function
        End If
        Faixa_Salarial_Ler = objResultado
    End Function

End Class
