''' <summary>
''' Reads entity and pay-item settings from the database and answers yes/no questions about
''' complementary pay items. Each method builds a SQL string and loads it into a
''' SULibrary.clsContainer through LoadFromSQL. It then either returns the container or reads one
''' field from its current row. The cargo-type lookup uses SULibrary.modSUSQL.glbDataBaseODBC, while
''' the other methods use glbDatabaseEmpresaODBC. No state is kept between calls, so the methods can
''' be called in any order.
''' </summary>
Friend Class clsAudepDao


    Public Function BuscarTodasEntidades() As SULibrary.clsContainer
        Dim strSQL As String

        strSQL = "SELECT * FROM TCSPEntidadeAudesp "
        Dim objContainer As New SULibrary.clsContainer

        ' Rows come back sorted by entity code.
        strSQL = strSQL & " ORDER BY cdEntidade "

        objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

        Return objContainer

    End Function

    Public Function BucarEntidade(cdEntidade As Integer) As SULibrary.clsContainer
        Dim strSQL As String

        strSQL = "         SELECT * FROM TCSPEntidadeAudesp "
        Dim objContainer As New SULibrary.clsContainer

        ' cdEntidade is an Integer, so it is appended without quotes.
        strSQL = strSQL & " WHERE cdEntidade =  " & cdEntidade

        objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

        Return objContainer

    End Function

    Friend Function EhVerbaComplementarParametrizadaAudesp(verba As Integer) As Boolean
        Dim strSQL As String

        ' The coalesce turns a null flag into 0, so only a stored value of 1 makes the method
        ' return True.
        strSQL = "select coalesce(VerbaComplementar,0) as VerbaComplementar from TCSP_VERBAS_VINCULO where ID_VERBA = " & verba
        Dim objContainer As New SULibrary.clsContainer

        objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

        Return (objContainer.Fields("VerbaComplementar").AsInteger = 1)
    End Function

    Public Function EhVerbaComplementarPagaNaFolha(folha As EntidadeFolhaAgentePublico) As Boolean
        Dim strSQL As String

        ' The two text values are placed inside quotes with their single quotes doubled, while the
        ' numeric keys are inserted bare. The payment date is formatted as yyyyMM, so
        ' DataCompetencia must use that form, for example 202403. When any row matches, "top 1 1"
        ' yields complementar = 1.
        strSQL = String.Format("select top 1 1 as complementar from FICHAFINANCEIRA
	                                where cdMatricula = {0} 
	                                    and sqContrato = {1}  
		                                and cdVerba = {2}
                                        and (FORMAT(dtpagamento, 'yyyyMM') = '{3}')
                                        and vlComplemento = '{4}'
		                                and tpCalculo in (2,10)",
                                    folha.CdMatricula, folha.SqContrato, folha.Verba, Replace(folha.DataCompetencia, "'", "''"), Replace(folha.VlComplemento, "'", "''"))

        Dim objContainer As New SULibrary.clsContainer
        objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 512, False)

        Return (objContainer.Fields("complementar").AsInteger = 1)

    End Function

    Public Function EhVerbaComplementarNaoTransitaFolha(folha As EntidadeFolhaAgentePublico) As Boolean
        Dim strSQL As String
        Dim ehTransihistorico As Boolean

        ' This query filters on the competence date and DataSelecao rather than the payment date.
        ' The left join keeps the pay row even when no calculation-enabling row of type 10 exists
        ' for that competence, and the coalesce then reports hc_tpCalculo as 0.
        strSQL = String.Format("select top 1 ff.tpCalculo as ff_tpCalculo, coalesce(hc.tpCalculo,0) as hc_tpCalculo 
                                    from FICHAFINANCEIRA FF
                                    left join HABILITACAOCALCULO HC on FF.dtCompetencia = hc.dtCompetencia and HC.tpcalculo = 10
	                                where ff.cdMatricula = {0} 
	                                    and ff.sqContrato = {1}  
		                                and ff.cdVerba = {2}
                                        and (FORMAT(ff.dtCompetencia, 'yyyyMM') = '{3}')
                                        and ff.vlComplemento = '{4}'
		                                and ff.tpCalculo in (2,10)",
                                    folha.CdMatricula, folha.SqContrato, folha.Verba, Replace(folha.DataSelecao, "'", "''"), Replace(folha.VlComplemento, "'", "''"))

        Dim objContainer As New SULibrary.clsContainer
        objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 512, False)

        ' The WHERE clause limits ff_tpCalculo to 2 or 10, so among matched rows only type 10
        ' without an enabling row returns False. For example, ff 10 with hc 0 gives False, while
        ' ff 2 with hc 0 gives True.
        If objContainer.Fields("ff_tpCalculo").AsInteger = 2 And objContainer.Fields("hc_tpCalculo").AsInteger = 0 Then
            ehTransihistorico = True
        ElseIf (objContainer.Fields("ff_tpCalculo").AsInteger = 10 Or objContainer.Fields("ff_tpCalculo").AsInteger = 2) And objContainer.Fields("hc_tpCalculo").AsInteger <> 0 Then
            ehTransihistorico = True
        Else
            ehTransihistorico = False
        End If

        Return ehTransihistorico

    End Function

    Public Function buscarTipoCargoFuncaoTCESP(parIdCampo As String) As Short
        Dim strSQL As String

        ' parIdCampo is appended unquoted, so it must hold numeric text.
        strSQL = "SELECT CD_ITEM FROM eSocial_CampoItem WHERE ID = " & parIdCampo

        Dim buscatipoCargo As New SULibrary.clsContainer
        buscatipoCargo.LoadFromSQL(strSQL, SULibrary.modSUSQL.glbDataBaseODBC, 0, False)

        ' Item codes are remapped as follows: 2 becomes 1, 3 becomes 2, and any other value, such
        ' as 5, becomes 4.
        Select Case CShort(buscatipoCargo.Fields("CD_ITEM").AsInteger)
            Case 2
                buscarTipoCargoFuncaoTCESP = 1
            Case 3
                buscarTipoCargoFuncaoTCESP = 2
            Case Else
                buscarTipoCargoFuncaoTCESP = 4
        End Select

    End Function


End Class
