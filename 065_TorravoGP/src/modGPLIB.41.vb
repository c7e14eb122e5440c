' Groups payroll helper routines that share the module's global connection, SQL and result
' variables. They work out vacation days from absence counts, copy image files into database blob
' fields in 16384-byte chunks, and make sure a photo row exists for a person. They also attach a
' fixed transport-voucher formula to a verba and retry a data control refresh until the user gives
' up. Most of them build SQL by string concatenation into glbSQL and branch on whether
' supCreateRecordset returned RETORNO_SUCESSO.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary
Partial Public Module modGPLIB
	
    '*****************************************************************************
    'Objetivo: Verificar a quantidade de dias de abono que o funcionario tem direito
    'Parâmetros:
    '   pTipoFerias - Tipo das ferias utilizada
    '   pFaltas - Quantidade de Faltas a verificar
    '*****************************************************************************
    Function VerificaDiasFeriasDireito(ByVal PtipoFerias As Short, ByVal PFaltas As Short, ByVal PcdAusencia As Short, Optional ByVal PTipoFalta As Short = 0) As Short
        ' Works in two passes: first it adjusts the absence count from the absence-group tables,
        ' then it finds the vacation band that count falls into. The band's QtDiasFerias is
        ' returned and its QtDiasAbono is left in glbQtDiasAbono; the result is 0 when a query
        ' fails or no band matches.
        Dim mrsAusencia As DAORecordset
        Dim mFeriasDireito As Short
        mFeriasDireito = 0
        'Verifica a Quantidade de Faltas no Grupo de Faltas
        glbSQL = " SELECT I.cdTipoFerias, D.nrSequencia as sqAfastamento, D.NrDiasAte as qtDiasAfastamento, D.NrDiasTabela as QtDiasPerdidos "
        ' A group item with no weight yields 0 here, which the later "> 0" test treats as no
        ' weighting.
        glbSQL = glbSQL & ", coalesce(GI.NR_PESO_DIA,0) NR_PESO_DIA "
        glbSQL = glbSQL & "   FROM GRUPOFALTAAFASTITEMDIA D, InstalacaoFeriasGrupoFaltas I, GRUPOFALTAAFASTITEM GI "
        glbSQL = glbSQL & "  Where I.cdTipoFerias = " & PtipoFerias & " And I.cdGrupo = D.cdGrupo"
        glbSQL = glbSQL & "    and GI.cdGrupo = D.cdGrupo"
        ' Both ends are inclusive, so a group row matches when PFaltas lies anywhere within
        ' NrDiasDe..NrDiasAte.
        glbSQL = glbSQL & "    AND D.NrDiasDe <= " & PFaltas & " AND D.NrDiasAte >= " & PFaltas
        ' The extra filter on the group item applies only when both the absence code and the
        ' absence type are nonzero; otherwise every group for the vacation type is considered.
        If PcdAusencia <> 0 And PTipoFalta <> 0 Then
            glbSQL = glbSQL & "    AND D.cdGrupo IN (SELECT G.cdGrupo FROM GRUPOFALTAAFASTITEM G"
            glbSQL = glbSQL & "                    Where G.tpItem = " & PTipoFalta
            glbSQL = glbSQL & "                      AND G.cdItem = " & PcdAusencia & ")"
        End If
        'Define o Record Set
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_ConsultaDAO, glbPlataforma, mrsAusencia) <> RETORNO_SUCESSO Then GoTo Trata_Erro
        With mrsAusencia
            ' Only the first returned row is read, even if several groups match.
            If .EOF = False Then
                If PTipoFalta = 1 Then
                    ' Type 1 absences are weighted, for example 3 absences with NR_PESO_DIA 2
                    ' become 6.
                    If mrsAusencia("nr_Peso_Dia").Value > 0 Then
                        PFaltas = PFaltas * mrsAusencia("nr_Peso_Dia").Value
                    End If
                End If
                ' Any qtDiasPerdidos below 9999 replaces the count outright, including a count
                ' weighted just above.
                If mrsAusencia("qtDiasPerdidos").Value < 9999 Then
                    PFaltas = mrsAusencia("qtDiasPerdidos").Value
                End If
            End If
        End With

        ' Reset before the band lookup so a failed or unmatched lookup leaves 0 abono days.
        glbQtDiasAbono = 0
        ' Rows are read in SqAusencia order, which the band scan relies on: each row's
        ' QtDiasAusencia is the upper limit of its band and the previous row's value is the lower
        ' limit.
        glbSQL = "Select * from InstalacaoAusenciaFerias where CdTipoFerias =" & PtipoFerias & " order by SqAusencia"
        'Define o Record Set
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_ConsultaDAO, glbPlataforma, mrsAusencia) <> RETORNO_SUCESSO Then GoTo Trata_Erro

        With mrsAusencia
            If .EOF = False Then
                Dim i As Short

                Dim mIntervaloAnterior As Short
                mIntervaloAnterior = 0
                ' The last row holds the largest upper limit; a count above it matches no band.
                .MoveLast(0)
                If PFaltas > mrsAusencia("QtDiasAusencia").Value Then
                    ' Stores every field of the last row, each value followed by "@", in the last
                    ' element of glfPeriodoAquisicaoFaltaAfast, then leaves with 0 days.
                    glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsInstalacaoAusenciaFerias = ""
                    For i = 0 To .Fields.Count - 1
                        glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsInstalacaoAusenciaFerias = glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsInstalacaoAusenciaFerias & mrsAusencia(mrsAusencia(i).Name).Value & "@"
                    Next i
                    .Close()
                    GoTo Trata_Erro
                End If

                .MoveFirst()
                While Not (.EOF)
                    ' Example with upper limits 5, 14, 23: a count of 10 fails the first row (10 >
                    ' 5), then matches the second (5 <= 10 <= 14). A count equal to a limit, such
                    ' as 5, is taken by the earlier row.
                    If (PFaltas >= mIntervaloAnterior) And (PFaltas <= mrsAusencia("QtDiasAusencia").Value) Then
                        mFeriasDireito = mrsAusencia("QtDiasFerias").Value
                        glbQtDiasAbono = mrsAusencia("QtDiasAbono").Value

                        ' On a match the chosen row's fields are serialized the same way, so
                        ' callers can see which band was applied.
                        glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsInstalacaoAusenciaFerias = ""
                        For i = 0 To .Fields.Count - 1
                            glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsInstalacaoAusenciaFerias = glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsInstalacaoAusenciaFerias & mrsAusencia(mrsAusencia(i).Name).Value & "@"
                        Next i
                        .Close()
                        ' The jump is the normal exit after a match; the recordset is closed first
                        ' because the label skips the Close below.
                        GoTo Trata_Erro
                    End If
                    mIntervaloAnterior = mrsAusencia("QtDiasAusencia").Value
                    .MoveNext()
                End While
            End If
            .Close()
        End With
' Reached by every path, so the function returns whatever mFeriasDireito holds: 0 unless a band
' matched.
Trata_Erro:
        'Retorna o Valor
        VerificaDiasFeriasDireito = mFeriasDireito
    End Function
	
	
	''' <summary>
	''' Copies a file into the Foto blob of the person's row within a transaction, editing the
	''' existing row or adding one. It uses the global database connections.
	''' </summary>
	Public Sub FotoGravaANT(ByVal parcdPessoa As Integer, ByVal parCaminhoFoto As String)
		
		Dim mSQL As String
		Dim filenum As Short
		Dim mPonteiro As Integer
		
		Dim mByteArray() As Byte
		Dim mTamSQLDaOpFile As Short
		
		Dim mrsFoto As Object
		
		'*** GRAVA A FOTO
		
		mSQL = "Select * from Foto Where cdPessoa = " & parcdPessoa
		
		Call supBeginTrans()
		
		' Platform 2 needs the DAO editable recordset type; the others use the standard query
		' type.
		If RETORNO_SUCESSO = supCreateRecordset(mSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, If(glbPlataforma = 2, TipoRecordset.RS_ConsultaDAOEdicao, TipoRecordset.RS_ConsultaPadrao), glbPlataforma, mrsFoto) Then
			
			filenum = VB6FileMethods.FreeFile6(0)
			VB6FileMethods.FileOpen6(filenum, parCaminhoFoto, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
			
			' Edit keeps the existing row; AddNew creates one when the person has no photo yet.
			If mrsFoto.EOF = False Then
				mrsFoto.Edit()
			Else
				mrsFoto.AddNew()
			End If
			
			' Upper bound for each chunk appended to the blob.
			mTamSQLDaOpFile = 16384
			
			'   Imagem com tamanho inferior a 16k
			mPonteiro = VB6FileMethods.LOF6(filenum)
			' FileSeek6 is the 1-based position of the next byte, so the loop runs while unread
			' bytes remain. For a 40000-byte file, reads start at 1 and 16385 with 16384 bytes
			' each, then at 32769 with 40000 - 32769 + 1 = 7232 bytes. An empty file appends
			' nothing.
			Do While VB6FileMethods.FileSeek6(filenum) <= mPonteiro
				
				If mPonteiro - VB6FileMethods.FileSeek6(filenum) + 1 < mTamSQLDaOpFile Then
					' Ultima gravacao
					mTamSQLDaOpFile = mPonteiro - VB6FileMethods.FileSeek6(filenum) + 1
				End If
				
				ReDim mByteArray(mTamSQLDaOpFile - 1)
				
				' Reading at the current position advances it by the array length, which is what
				' ends the loop.
				VB6FileMethods.FileGet6(filenum, mByteArray, VB6FileMethods.FileSeek6(filenum), False, False)
				
				mrsFoto("Foto").AppendChunk(mByteArray)
				
			Loop 
			
			' The row is written before the file handle is released.
			mrsFoto.Update()
			
			VB6FileMethods.FileClose6(filenum)
			
			mrsFoto.Close()
			Call supCommitTrans()
		End If
	End Sub
	
	''' <summary>
	''' Stores a file in the dsBrasao blob of the EmpresaLogotipo row with cdSequencia 0, using the
	''' connections passed in. An empty path does nothing.
	''' </summary>
	Public Sub FotoGravaLogotipo(ByVal parCaminhoFoto As String, ByVal parDataBaseEmpresa As DAODatabase, ByVal parDataBaseEmpresaODBC As DAODatabase)
		Dim filenum As Short
		Dim mPonteiro As Integer
		
		Dim mByteArray() As Byte
		Dim mTamSQLDaOpFile As Short
		
		Dim mrsFoto As DAORecordset
		
		'*** GRAVA A FOTO
		If parCaminhoFoto <> "" Then
			
			' Always the single row with cdSequencia 0, so a new logo overwrites that row or
			' creates it.
			If RETORNO_SUCESSO = supCreateRecordset("Select * from EmpresaLogotipo Where cdSequencia = 0", 0, parDataBaseEmpresa, parDataBaseEmpresaODBC, If(glbPlataforma = 2, TipoRecordset.RS_ConsultaDAOEdicao, TipoRecordset.RS_ConsultaPadrao), glbPlataforma, mrsFoto) Then
				
				filenum = VB6FileMethods.FreeFile6(0)
				VB6FileMethods.FileOpen6(filenum, parCaminhoFoto, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
				
				With mrsFoto
					If .EOF = False Then
						.Edit()
					Else
						.AddNew()
					End If
					
					mTamSQLDaOpFile = 16384
					
					'   Imagem com tamanho inferior a 16k
					mPonteiro = VB6FileMethods.LOF6(filenum)
					Do While VB6FileMethods.FileSeek6(filenum) <= mPonteiro
						
						If mPonteiro - VB6FileMethods.FileSeek6(filenum) + 1 < mTamSQLDaOpFile Then
							' Ultima gravacao
							mTamSQLDaOpFile = mPonteiro - VB6FileMethods.FileSeek6(filenum) + 1
						End If
						
						ReDim mByteArray(mTamSQLDaOpFile - 1)
						
						VB6FileMethods.FileGet6(filenum, mByteArray, VB6FileMethods.FileSeek6(filenum), False, False)
						
						mrsFoto("dsBrasao").AppendChunk(mByteArray)
						
					Loop 
					
					.Update(1, False)
					
					VB6FileMethods.FileClose6(filenum)
					
					.Close()
				End With
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Same chunked copy into Foto.Foto as FotoGravaANT, but against the databases passed in. It
	''' also writes cdPessoa so a row created by AddNew carries the person's key.
	''' </summary>
	Public Sub FotoGrava(ByVal parcdPessoa As Integer, ByVal parCaminhoFoto As String, ByVal parDataBaseEmpresa As DAODatabase, ByVal parDataBaseEmpresaODBC As DAODatabase)
		
		Dim mSQL As String
		Dim filenum As Short
		Dim mPonteiro As Integer
		
		Dim mByteArray() As Byte
		Dim mTamSQLDaOpFile As Short
		Dim mrsFoto As DAORecordset
		
		Dim IgnoraMensagemTransacoesAninhadas As Boolean
		
		'*** GRAVA A FOTO
		
		mSQL = "Select * from Foto Where cdPessoa = " & parcdPessoa
		
		' The caller's flag value is kept so it can be restored on both exit paths after being
		' forced to True around this transaction.
		IgnoraMensagemTransacoesAninhadas = glbIgnoraMensagemTransacoesAninhadas
		glbIgnoraMensagemTransacoesAninhadas = True
		Call supBeginTrans()
		
		If RETORNO_SUCESSO <> supCreateRecordset(mSQL, 0, parDataBaseEmpresa, parDataBaseEmpresaODBC, If(glbPlataforma = 2, TipoRecordset.RS_ConsultaDAOEdicao, TipoRecordset.RS_ConsultaPadrao), glbPlataforma, mrsFoto) Then
			
			' Early exit when the query fails: the flag is restored and the file is never opened.
			glbIgnoraMensagemTransacoesAninhadas = IgnoraMensagemTransacoesAninhadas
			Exit Sub
			
		End If
		
		
		filenum = VB6FileMethods.FreeFile6(0)
		VB6FileMethods.FileOpen6(filenum, parCaminhoFoto, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
		
		If mrsFoto.EOF = False Then
			mrsFoto.Edit()
		Else
			mrsFoto.AddNew()
		End If
		
		mTamSQLDaOpFile = 16384
		
		'   Imagem com tamanho inferior a 16k
		mPonteiro = VB6FileMethods.LOF6(filenum)
		Do While VB6FileMethods.FileSeek6(filenum) <= mPonteiro
			
			If mPonteiro - VB6FileMethods.FileSeek6(filenum) + 1 < mTamSQLDaOpFile Then
				' Ultima gravacao
				mTamSQLDaOpFile = mPonteiro - VB6FileMethods.FileSeek6(filenum) + 1
			End If
			
			ReDim mByteArray(mTamSQLDaOpFile - 1)
			
			VB6FileMethods.FileGet6(filenum, mByteArray, VB6FileMethods.FileSeek6(filenum), False, False)
			
			mrsFoto("Foto").AppendChunk(mByteArray)
			
		Loop 
		
		' Needed for the AddNew case; on Edit it rewrites the same value.
		mrsFoto("cdPessoa").Value = parcdPessoa
		mrsFoto.Update(1, False)
		VB6FileMethods.FileClose6(filenum)
		
		mrsFoto.Close()
		Call supCommitTrans()
		
		glbIgnoraMensagemTransacoesAninhadas = IgnoraMensagemTransacoesAninhadas
		
	End Sub
	
	''' <summary>
	''' Makes sure a Foto row exists for the person, inserting one with only cdPessoa, so later
	''' photo saves take the Edit path.
	''' </summary>
	Public Sub FotoVerifica(ByVal parcdPessoa As Integer)
		
		glbSQL = "Select * from Foto where cdPessoa = " & parcdPessoa
		
		' No recordset argument is passed; the result is read from glbSnapShot, and the branch
		' runs when the return value is nonzero.
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_ConsultaDAO, glbPlataforma) Then
			If glbSnapShot.EOF Then
				
				glbSQL = "INSERT INTO Foto ("
				glbSQL = glbSQL & "cdPessoa) "
				glbSQL = glbSQL & " VALUES ("
				glbSQL = glbSQL & parcdPessoa
				glbSQL = glbSQL & ")"
				
				supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_Insert, glbPlataforma)
				
			End If
			
			glbSnapShot.Close()
			
		End If
		
	End Sub
	
	
	''' <summary>
	''' Ties a transport-voucher verba to a formula built from a fixed template in which the base
	''' verba fills the four-digit slot. It returns True when nothing needs doing, when the existing
	''' formula already has that exact composition, or when every write succeeds.
	''' </summary>
	Public Function VinculaVerbaVTF(ByVal PVerbaBase As Short, ByVal pVerbaFormula As Short, ByVal PdsFormula As String) As Boolean
        Dim mrsFormula As DAORecordset
		Dim mConteudo As String
		Dim mcdFormula As Short
		
		'Procura uma vaga na formula para colocar a base
		'& + VM101100 & * VM$$$$00 / VM101000 & + AR103200 #
		mConteudo = ""
		
		' VERBA_ZERO means there is no base to attach, which counts as success with no writes.
		If PVerbaBase = VERBA_ZERO Then
			VinculaVerbaVTF = True
			Exit Function
		End If
		
		VinculaVerbaVTF = False
		
		'Procura uma formula vaga.
		mcdFormula = ProcuraFormulaVagaVT(pVerbaFormula)
		
		If mcdFormula = 0 Then
			VinculaVerbaVTF = False
			Exit Function
		End If
		
		mConteudo = "& + VM101100 & * VM$$$$00 / VM101000 & + AR103200 # "
		' Characters 20 to 23 are the "$$$$" slot; base verba 123 becomes "0123", giving
		' "VM012300".
		Mid(mConteudo, 20, 4) = VB6Methods.Format6(PVerbaBase, "0000", 0, 0)
		
		'Pesquisa a Formula
		glbSQL = "select * from Formula where cdformula = " & mcdFormula
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_ConsultaDAO, glbPlataforma, mrsFormula) <> RETORNO_SUCESSO Then
			GoTo Trata_Erro
		End If
		
		With mrsFormula
			If .EOF = False Then
				'----------------------------------------------------------------------
				'Vagas na formula já existem, verifica se elas já estão com o conteudo
				'----------------------------------------------------------------------
				If Trim(mrsFormula("dsComposicaoFormula").Value) = Trim(mConteudo) Then
					VinculaVerbaVTF = True
				Else
					'Formula com conteudo diferente. Erro na formula/base cadastro
					VinculaVerbaVTF = False
				End If
				mrsFormula.Close()
			Else
				'----------------------------------------------------------------------
				'Não existem as vagas na formula, grava novas vagas e amarra a verba
				'----------------------------------------------------------------------
				glbSQL = "Update Verba"
				glbSQL = glbSQL & " set cdFormula = " & mcdFormula
				glbSQL = glbSQL & " where cdVerba = " & pVerbaFormula
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_Insert, glbPlataforma) = RETORNO_SUCESSO Then
					glbSQL = "INSERT INTO Formula ("
					glbSQL = glbSQL & "cdFormula, "
					glbSQL = glbSQL & "dsFormula, "
					glbSQL = glbSQL & "dsComposicaoFormula, "
					glbSQL = glbSQL & "nrEtapaBaseCalculo, "
					glbSQL = glbSQL & "nrEtapaComplemento, "
					glbSQL = glbSQL & "nrEtapaBaseCalculoR, "
					glbSQL = glbSQL & "nrEtapaComplementoR) "
					glbSQL = glbSQL & "VALUES ("
					glbSQL = glbSQL & mcdFormula
					' The description passes through supDuplicaAspas before being wrapped in
					' double quotes.
					glbSQL = glbSQL & ", """ & supDuplicaAspas(If(IsNull(PdsFormula), "Vale Transporte", PdsFormula)) & """"
					glbSQL = glbSQL & ", """ & supDuplicaAspas(Trim(mConteudo)) & """"
					glbSQL = glbSQL & ",-1 "
					glbSQL = glbSQL & ",-1 "
					glbSQL = glbSQL & ",-1 "
					glbSQL = glbSQL & ",-1 "
					glbSQL = glbSQL & ")"
					If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_Insert, glbPlataforma) = RETORNO_SUCESSO Then
						' The BaseFormula rows use stages 1, 2, 2 and 3, with SqBaseFormula 1 and
						' 2 separating the two stage-2 entries; their content codes are fixed
						' values.
						glbSQL = "INSERT INTO BaseFormula ("
						glbSQL = glbSQL & "cdFormula, "
						glbSQL = glbSQL & "CdEtapa, "
						glbSQL = glbSQL & "TpEtapa, "
						glbSQL = glbSQL & "SqBaseFormula, "
						glbSQL = glbSQL & "tpLancamento, "
						glbSQL = glbSQL & "cdConteudo, "
						glbSQL = glbSQL & "TpOperacao, "
						glbSQL = glbSQL & "InMesReferencia) "
						glbSQL = glbSQL & "VALUES ("
						glbSQL = glbSQL & mcdFormula
						glbSQL = glbSQL & ", 1"
						glbSQL = glbSQL & ", 1"
						glbSQL = glbSQL & ", 1"
						glbSQL = glbSQL & ", 'VM'"
						glbSQL = glbSQL & ", 1011"
						glbSQL = glbSQL & ", '+'"
						glbSQL = glbSQL & ", 0"
						glbSQL = glbSQL & ")"
						If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_Insert, glbPlataforma) = RETORNO_SUCESSO Then
							glbSQL = "INSERT INTO BaseFormula ("
							glbSQL = glbSQL & "cdFormula, "
							glbSQL = glbSQL & "CdEtapa, "
							glbSQL = glbSQL & "TpEtapa, "
							glbSQL = glbSQL & "SqBaseFormula, "
							glbSQL = glbSQL & "tpLancamento, "
							glbSQL = glbSQL & "cdConteudo, "
							glbSQL = glbSQL & "TpOperacao, "
							glbSQL = glbSQL & "InMesReferencia) "
							glbSQL = glbSQL & "VALUES ("
							glbSQL = glbSQL & mcdFormula
							glbSQL = glbSQL & ", 2"
							glbSQL = glbSQL & ", 1"
							glbSQL = glbSQL & ", 1"
							glbSQL = glbSQL & ", 'VM'"
							glbSQL = glbSQL & ", 830"
							glbSQL = glbSQL & ", '*'"
							glbSQL = glbSQL & ", 0"
							glbSQL = glbSQL & ")"
							If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_Insert, glbPlataforma) = RETORNO_SUCESSO Then
								glbSQL = "INSERT INTO BaseFormula ("
								glbSQL = glbSQL & "cdFormula, "
								glbSQL = glbSQL & "CdEtapa, "
								glbSQL = glbSQL & "TpEtapa, "
								glbSQL = glbSQL & "SqBaseFormula, "
								glbSQL = glbSQL & "tpLancamento, "
								glbSQL = glbSQL & "cdConteudo, "
								glbSQL = glbSQL & "TpOperacao, "
								glbSQL = glbSQL & "InMesReferencia) "
								glbSQL = glbSQL & "VALUES ("
								glbSQL = glbSQL & mcdFormula
								glbSQL = glbSQL & ", 2"
								glbSQL = glbSQL & ", 1"
								glbSQL = glbSQL & ", 2"
								glbSQL = glbSQL & ", 'VM'"
								glbSQL = glbSQL & ", 1010"
								glbSQL = glbSQL & ", '/'"
								glbSQL = glbSQL & ", 0"
								glbSQL = glbSQL & ")"
								If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_Insert, glbPlataforma) = RETORNO_SUCESSO Then
									glbSQL = "INSERT INTO BaseFormula ("
									glbSQL = glbSQL & "cdFormula, "
									glbSQL = glbSQL & "CdEtapa, "
									glbSQL = glbSQL & "TpEtapa, "
									glbSQL = glbSQL & "SqBaseFormula, "
									glbSQL = glbSQL & "tpLancamento, "
									glbSQL = glbSQL & "cdConteudo, "
									glbSQL = glbSQL & "TpOperacao, "
									glbSQL = glbSQL & "InMesReferencia) "
									glbSQL = glbSQL & "VALUES ("
									glbSQL = glbSQL & mcdFormula
									glbSQL = glbSQL & ", 3"
									glbSQL = glbSQL & ", 1"
									glbSQL = glbSQL & ", 1"
									glbSQL = glbSQL & ", 'AR'"
									glbSQL = glbSQL & ", 1032"
									glbSQL = glbSQL & ", '+'"
									glbSQL = glbSQL & ", 0"
									glbSQL = glbSQL & ")"
									If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_Insert, glbPlataforma) = RETORNO_SUCESSO Then
										' True only after all five statements have returned
										' success.
										VinculaVerbaVTF = True
									End If
								End If
							End If
						End If
					End If
				End If
			End If
		End With
Trata_Erro: 
		
	End Function
	
	
	'*************************************************************************************************
	'  FUNÇÔES RELATIVAS A TELA PRINCIPAL E MSGBOX
	'************************************************************************************************
	
	Public Sub VoltaParaModuloPrincipal()
		' Passes the main window caption from the first occurrence of the four-digit company code
		' onward, for example from "0007" when glbCdEmpresa is 7.
		Call Tela_RetornaPrincipal(Mid(mdiPrincipal.Caption, InStr(mdiPrincipal.Caption, VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))))
	End Sub
	
	
	''' <summary>
	''' Retries Data1.Refresh until it succeeds, returning RETORNO_SUCESSO, or until the user
	''' declines to retry, returning RETORNO_ERRO.
	''' </summary>
	Public Function gpFunDtcRefresh(ByVal Data1 As VB6Data) As Short
		
		Dim mvarTentativas As Short
		
		mvarTentativas = 0
		
		gpFunDtcRefresh = RETORNO_ERRO
		
		Do While True
			' Errors are collected rather than raised, so each failed refresh only increases the
			' counter.
			On Error Resume Next
			
			Data1.Refresh()
			
			If Err.Number Then
				
				mvarTentativas = mvarTentativas + 1
				
			Else
				
				gpFunDtcRefresh = RETORNO_SUCESSO
				
				Exit Do
				
			End If
			
			' After 11 consecutive failures the user is asked; Yes resets the counter and starts a
			' fresh round of attempts.
			If mvarTentativas > 10 Then
				
				If VB6Methods.MsgBox6("Tabela em uso - " & Data1.RecordSource & Chr(13) & "Erro:" & Err.Number & " - " & ErrorToString() & Chr(13) & "! Retentar?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Yes Then
					
					' Reinicia contador de tentativas
					mvarTentativas = 0
					
				Else
					
					' On giving up, the mouse pointer is reset before leaving with RETORNO_ERRO.
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					VB6Methods.DBEngine6.Idle(Nothing)
					
					Exit Do
					
				End If
				
			Else
				
				' Between ordinary retries the database engine gets an idle call and supDelay(200)
				' pauses before the next attempt.
				VB6Methods.DBEngine6.Idle(Nothing)
				
				supDelay(200)
				
			End If
			
		Loop 
		
	End Function
End Module
