' Builds the revenue balance recordset for a group of management units over the fiscal year in
' glbExercicio. ObterSaldoReceita loads balances per unit and TCE level into a container, adds a
' TC_nrRegistro column and fills it row by row from unit lookups, then converts the container to
' an ADODB recordset. From 2018 on, subTotalizaNivel1240_1 first merges the rows of one revenue
' nature: matching rows are summed into a second container keyed by unit and source, the originals
' are marked with TipoReceita -1, and a filter hides them after the totals are loaded back.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports ADODB
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SULibrary.Utils.DataUtils
Imports GARMETIX.Financeira.Dominio


''' <summary>
''' Classe para imprimir relatórios de Balanço Exorçamentário (Variação Patrimonial).
''' </summary>
''' <remarks>Migração do sistema SCP para o SCLV Financeiro (CLVS).
''' </remarks>
<ProgId("CPRel.ES_PCABalexorSrv")>
<VB6ObjectAttribute("CPRel.ES_PCABalexorSrv")>
<VB6Annotation(GlobalClass:=True)>
Public Class ES_PCABalexorSrv

    ''' <summary>
    ''' Helper whose InitDatabaseGlobal is called by InitDatabase.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' Inicializa o banco de dados.
    ''' 
    ''' </summary>
    ''' <param name="parINI">Arquivo INI.</param>
    ''' <remarks>
    ''' </remarks>
    Public Function InitDatabase(parINI As String) As Object
        objIAGlobals.InitDatabaseGlobal(parINI, False, CType(0, enumSistema), True)
    End Function


    Public Function ObterSaldoReceita(parGrupoUG As Short,
                                      ByRef parSaldoReceitaRecordset As ADODB.Recordset) As Boolean


        Dim objSaldoReceita As New clsSaldoReceita
        Dim strListaUGs As String
        Dim dtIni As Date
        Dim dtFim As Date
        Dim objSaldoReceitaContainer As SULibrary.clsContainer
        Dim objUnidadeGestoraDTO As UnidadeGestoraDTO
        Dim objClsUnidadeGestora As clsUnidadeGestora
        Dim strMsgErro As String

        ' The unit list comes from the group code, and the date range covers 1 January to 31
        ' December of glbExercicio.
        strListaUGs = New clsUnidadeGestora().ObterListaUnidadesGestorasGrupo(parGrupoUG)
        dtIni = VB6Methods.CDate6("01/01/" & glbExercicio)
        dtFim = VB6Methods.CDate6("31/12/" & glbExercicio)

        ObterSaldoReceita = False
        objClsUnidadeGestora = New clsUnidadeGestora
        strMsgErro = ""

        'Com base no container retornado podemos configurar o recordset
        'Estamos transformando e movendo o conteúdo de um container para um recordset 
        If objSaldoReceita.CarregarSaldoPorUnidadeGestoraENivelTCE(objSaldoReceitaContainer, strListaUGs, dtIni, dtFim) Then
            Dim objConversorContainer As New clsContainerToADORecordSet


            ' The registry column is added after loading so each row can be filled in the loop. A
            ' failed unit lookup exits with False and leaves the recordset unassigned.
            objSaldoReceitaContainer.AddField("TC_nrRegistro", SULibrary.enuContainerDataType.CD_String)
            objSaldoReceitaContainer.MoveFirst()
            Do While Not objSaldoReceitaContainer.EOF
                objUnidadeGestoraDTO = New UnidadeGestoraDTO
                If Not objClsUnidadeGestora.ObterUnidadeGestora(CShort(objSaldoReceitaContainer.FieldByName("cdUnidadeGestora").Value), objUnidadeGestoraDTO, strMsgErro) Then
                    Exit Function
                End If
                objSaldoReceitaContainer.FieldByName("TC_nrRegistro").Value = objUnidadeGestoraDTO.TC_nrRegistro
                objSaldoReceitaContainer.MoveNext()
            Loop

            ' From 2018 the rows of the nature checked in subTotalizaNivel1240_1 are merged before
            ' conversion.
            If glbExercicio >= 2018 Then
                subTotalizaNivel1240_1(objSaldoReceitaContainer)
            End If

            ' Rewinds so the conversion starts from the first row.
            objSaldoReceitaContainer.MoveFirst()

            parSaldoReceitaRecordset = objConversorContainer.Convert(objSaldoReceitaContainer, False)

            ObterSaldoReceita = True
        End If

    End Function

    ''' <summary>
    ''' Totaliza valores de Tributos conforme planilha do TCE (3R Tributos 3R)
    ''' NaturezaReceita nível 1 = 1, nível 2 = 2, Nível 3 = 4, Nível 4 = 0, Nivel 5 = 0, Nivel 6 = 1
    ''' </summary>
    ''' <param name="parSaldoReceitaContainer"></param>
    ''' <remarks></remarks>
    Private Sub subTotalizaNivel1240_1(ByVal parSaldoReceitaContainer As SULibrary.clsContainer)
        ' Target values for levels 1 to 6 of cdNaturezaReceita. A row is totalled only when all
        ' six levels match.
        Dim q1 As Short = 1
        Dim r1 As Short = 2
        Dim s1 As Short = 4
        Dim t1 As Short = 0
        Dim u1 As Short = 0
        Dim v1 As Short = 1
        Dim objContainerTotal As New SULibrary.clsContainer
        Dim strFiltro As String

        ' The total container takes the source's fields and starts with no rows.
        objContainerTotal.LoadFieldsFromContainer(parSaldoReceitaContainer)

        parSaldoReceitaContainer.MoveFirst()

        Do While Not parSaldoReceitaContainer.EOF

            If fugRetornaValorNivel(parSaldoReceitaContainer.FieldByName("cdNaturezaReceita").AsString, 1) = q1 And
                fugRetornaValorNivel(parSaldoReceitaContainer.FieldByName("cdNaturezaReceita").AsString, 2) = r1 And
                fugRetornaValorNivel(parSaldoReceitaContainer.FieldByName("cdNaturezaReceita").AsString, 3) = s1 And
                fugRetornaValorNivel(parSaldoReceitaContainer.FieldByName("cdNaturezaReceita").AsString, 4) = t1 And
                fugRetornaValorNivel(parSaldoReceitaContainer.FieldByName("cdNaturezaReceita").AsString, 5) = u1 And
                fugRetornaValorNivel(parSaldoReceitaContainer.FieldByName("cdNaturezaReceita").AsString, 6) = v1 Then

                ' Key fields: registry, unit, source, specification, detail and TipoReceita. For
                ' example, two matching rows with the same key and PrevisaoInicial of 100 and 50
                ' give one total row of 150.
                strFiltro = String.Format("TC_nrRegistro = '{0}' ", parSaldoReceitaContainer.FieldByName("TC_nrRegistro").AsString) &
                            String.Format("AND cdUnidadeGestora = {0} ", parSaldoReceitaContainer.FieldByName("cdUnidadeGestora").AsString) &
                            String.Format("AND cdFonteRecurso = {0} ", parSaldoReceitaContainer.FieldByName("cdFonteRecurso").AsString) &
                            String.Format("AND CodigoEspecificacaoFonteDestinacaoRecursos = '{0}' ", parSaldoReceitaContainer.FieldByName("CodigoEspecificacaoFonteDestinacaoRecursos").AsString) &
                            String.Format("AND CodigoDetalhamentoFonteDestinacaoRecursos = '{0}' ", parSaldoReceitaContainer.FieldByName("CodigoDetalhamentoFonteDestinacaoRecursos").AsString) &
                            String.Format("AND TipoReceita = {0} ", parSaldoReceitaContainer.FieldByName("TipoReceita").AsString)

                ' The first row for a key is copied whole. Later rows add only the three value
                ' columns.
                If Not objContainerTotal.LocateWhere(strFiltro, True) Then
                    objContainerTotal.Insert()
                    objContainerTotal.LoadRecordFromContainer(parSaldoReceitaContainer)
                Else
                    objContainerTotal.FieldByName("PrevisaoInicial").AsCurrency += parSaldoReceitaContainer.FieldByName("PrevisaoInicial").AsCurrency
                    objContainerTotal.FieldByName("PrevisaoAtualizada").AsCurrency += parSaldoReceitaContainer.FieldByName("PrevisaoAtualizada").AsCurrency
                    objContainerTotal.FieldByName("ValorArrecadado").AsCurrency += parSaldoReceitaContainer.FieldByName("ValorArrecadado").AsCurrency
                End If
                ' The original is marked only after its key has been built, so the key keeps the
                ' real TipoReceita. The mark lets the final filter drop the original.
                parSaldoReceitaContainer.FieldByName("TipoReceita").AsInteger = -1
            End If

            parSaldoReceitaContainer.MoveNext()
        Loop
        ' Total rows are loaded into the source container, and the filter then hides every marked
        ' original. Each matched key is left as one summed row.
        parSaldoReceitaContainer.LoadFromContainer(objContainerTotal, String.Empty, True)
        parSaldoReceitaContainer.FilterApplyWhere(" TipoReceita <> -1 ")
    End Sub

End Class
