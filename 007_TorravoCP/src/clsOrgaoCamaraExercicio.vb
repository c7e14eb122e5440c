' Builds a table that maps each fiscal year to the chamber's organ code, and answers lookups from
' it. The constructor calls Class_Initialize_VB6, which creates the containers and then calls
' Inicializar. Inicializar reads the years from DiretorioBases and, for each year, runs the
' ObterOrgaoCamara query against the movement database. If DiretorioBases has no rows, only
' glbExercicio is loaded. GetCdOrgaoCamaraByExercicio reads only from the table built this way, so
' it never queries the database, and Dispose drops both containers.
Imports SULibrary

Public Class clsOrgaoCamaraExercicio
    
    Implements IDisposable

    ''' <summary>
    ''' Holds one row per year with a non-zero organ (dtExercicio, cdOrgaoCamara). Rows are inserted
    ''' in ascending year order because DiretorioBases is read that way.
    ''' </summary>
    Private glfVigenciaOrgao As SULibrary.clsContainer
    ''' <summary>
    ''' Holds the raw DiretorioBases rows that Inicializar walks through.
    ''' </summary>
    Private glfCaminho As SULibrary.clsContainer

    ''' <summary>
    ''' Both constants are concatenated into the WHERE clause of ObterOrgaoCamara, as the
    ''' UG.idTipoInstituicao and ORG.cdUnidade filters.
    ''' </summary>
    Const TIPO_INSTITUICAO As Short = 2
    Const UNIDADE_ORCAMENTARIA As Short = 0

    ''' <summary>
    ''' Retorna o código do Órgão da Câmara do Exercício passado como referência.
    ''' </summary>
    Public Function GetCdOrgaoCamaraByExercicio(parDtExercicio As Short) As Short
        ' The default result is 0 when no row fits. An exact year match is tried first; otherwise
        ' the first row whose year is later than the one asked is used. Example: with rows for
        ' years A and A+2, asking for A+1 fails the exact match and returns the organ of A+2.
        GetCdOrgaoCamaraByExercicio = 0

        If glfVigenciaOrgao.Locate("dtExercicio", parDtExercicio) Then
            GetCdOrgaoCamaraByExercicio = glfVigenciaOrgao.FieldByName("cdOrgaoCamara").AsInteger
        ElseIf glfVigenciaOrgao.LocateWhere("dtExercicio > " & parDtExercicio) Then
            GetCdOrgaoCamaraByExercicio = glfVigenciaOrgao.FieldByName("cdOrgaoCamara").AsInteger
        End If
    End Function

    Private Sub inicializarConteiner()

        ' The fields must exist before Inicializar inserts rows, so this runs before Inicializar
        ' in Class_Initialize_VB6.
        glfVigenciaOrgao = New SULibrary.clsContainer
        glfCaminho = New SULibrary.clsContainer

        glfVigenciaOrgao.AddField("dtExercicio", enuContainerDataType.enuContainerInteger)
        glfVigenciaOrgao.AddField("cdOrgaoCamara", enuContainerDataType.enuContainerInteger)

    End Sub

    Private Function finalizarContainer()

        glfVigenciaOrgao = Nothing
        glfCaminho = Nothing

    End Function

    ''' <summary>
    ''' Função de inicialização do container de vigência dos órgãos da câmara.
    ''' </summary>
    Public Function Inicializar()
        Dim rst As VBLibrary.DAORecordset
        Dim rstDiretorio As VBLibrary.DAORecordset

        ' Only when the directory query succeeds is anything loaded; on failure glfVigenciaOrgao
        ' stays empty and every lookup returns 0.
        If supCreateRecordset("SELECT * FROM DiretorioBases ORDER BY dtExercicio ASC", , , glbDataBasePAODBC, , , rstDiretorio) Then
            glfCaminho.LoadFromRecordset(rstDiretorio)

            If glfCaminho.Count > 0 Then
                'Inseri o órgão validado de acordo com o exercicio vigente do PATI

                glfCaminho.MoveFirst()

                While Not glfCaminho.EOF

                    Dim intDtExercicio As Short
                    Dim cdOrgaoCamara As Short

                    intDtExercicio = glfCaminho.FieldByName("dtExercicio").AsInteger

                    ' Runs one database query per directory year. Years whose result is 0 are
                    ' skipped, so a lookup for them falls through to the next later year in
                    ' GetCdOrgaoCamaraByExercicio.
                    cdOrgaoCamara = ObterCodigoOrgaoCamara(intDtExercicio)

                    'inserir o órgão da câmara antes de mudar para o próximo registro do caminho dos xardes
                    If cdOrgaoCamara > 0 Then
                        glfVigenciaOrgao.Insert()
                        glfVigenciaOrgao.FieldByName("dtExercicio").AsInteger = intDtExercicio
                        glfVigenciaOrgao.FieldByName("cdOrgaoCamara").AsInteger = cdOrgaoCamara
                    End If

                    glfCaminho.MoveNext()
                End While
            Else
                'Inseri o órgão validado de acordo com o exercicio vigente do PATI

                Dim cont As SULibrary.clsContainer = Me.ObterOrgaoCamara(glbExercicio)

                If cont.Count > 0 Then
                    cont.MoveFirst()
                    glfVigenciaOrgao.Insert()
                    glfVigenciaOrgao.FieldByName("dtExercicio").AsInteger = glbExercicio
                    glfVigenciaOrgao.FieldByName("cdOrgaoCamara").AsInteger = cont.FieldByName("cdOrgao").Value
                End If
            End If

            rstDiretorio.Close()
            If Not rst Is Nothing Then
                rst.Close()
            End If

        End If

    End Function

    ''' <summary>
    ''' Returns the cdOrgao of the first row from ObterOrgaoCamara, or 0 when no organ qualifies for
    ''' that year or any earlier year.
    ''' </summary>
    Public Function ObterCodigoOrgaoCamara(parExercicio As Short) As Short

        Dim cont As SULibrary.clsContainer = ObterOrgaoCamara(parExercicio)

        cont.MoveFirst()
        If Not cont.EOF Then
            Return cont.FieldByName("cdOrgao").Value
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same query as ObterCodigoOrgaoCamara but returns cdUnidadeGestora. The sentinel for no match
    ''' is -1 here, not 0.
    ''' </summary>
    Public Function ObterUnidadeGestoraCamara(parExercicio As Short) As Short
        Dim cont As SULibrary.clsContainer = ObterOrgaoCamara(parExercicio)

        cont.MoveFirst()
        If Not cont.EOF Then
            Return cont.FieldByName("cdUnidadeGestora").AsInteger
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Picks one organ/unit pair. The pair must have institution type 2 and unit 0, and its
    ''' exercise must be no later than the one asked. Rows are ordered by the newest management-unit
    ''' vigência first, then the newest exercise. Example: with the same vigência and rows for years
    ''' A and A+3, asking for A+4 yields the A+3 row, and asking for A+2 yields the A row.
    ''' </summary>
    Public Function ObterOrgaoCamara(parExercicio As Short) As SULibrary.clsContainer
        Dim rstDiretorio As VBLibrary.DAORecordset

        Dim cont As New SULibrary.clsContainer

        If supConsultaSQL(
" SELECT TOP 1 " &
"ORG.cdOrgao, " &
"ORG.cdUnidadeGestora " &
" FROM OrgaoUnidade ORG " &
"     INNER JOIN UnidadeGestora UG ON ORG.cdUnidadeGestora = UG.cdUnidadeGestora " &
" WHERE " &
"     UG.idTipoInstituicao = " & TIPO_INSTITUICAO & " AND " &
"     ORG.cdUnidade = " & UNIDADE_ORCAMENTARIA & " AND " &
"     ORG.dtExercicio <= " & parExercicio &
" ORDER BY UG.dtVigencia DESC, ORG.dtExercicio DESC ", , glbDatabaseMvtoODBC, rstDiretorio) Then
            cont.LoadFromRecordset(rstDiretorio)
            rstDiretorio.Close()
            Return cont
        End If

    End Function
    
    
    ''' <summary>
    ''' Only drops the container references through Class_Terminate_VB6; the disposing flag is not
    ''' consulted.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose 
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6() 
    End Sub


    ''' <summary>
    ''' Evento de inicialização da classe.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        ' The order is required: Inicializar writes into glfVigenciaOrgao, which
        ' inicializarConteiner creates.
        inicializarConteiner()

        Inicializar()

    End Sub

    Private Sub Class_Terminate_VB6()

        finalizarContainer()

    End Sub
    
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6
    End Sub
End Class
