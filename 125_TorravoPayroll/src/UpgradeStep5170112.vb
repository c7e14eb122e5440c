' Applies upgrade step 5170112 to the company database: it rebuilds the TCE triggers through a
' class chosen by the company's state code, adds a flag column to ICTIPO, and then stamps the new
' version. Every statement is built in the shared glbSQL string, so each step overwrites the
' previous text. The commit is reached only when both version updates succeed. Any raised error or
' failed stamp ends in supRollback, with glbRelatorioCancelado set to True.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports vb6 = VBLibrary.VB6Methods
Imports vbf = VBLibrary.VB6FileMethods
Imports sui = SUControls.modSUInterface
Imports VBLibrary
Imports GP.Comum

Module UpgradeStep5170112

    Private locID As Integer

    Sub AtualizaVersao5170112()

        modComum.glbDtRef = LeDataReferencia()

        On Error GoTo TrataErro

        supBeginTrans()


        Atualiza_TCE()

        AtualizaParametroIntegracaoContabil()

        '--- Ultimo comando para atualizar a versao nas bases
        '    = = = = = = = = = = = = = = = = = = = = = = = =
        If supAtualizaVersao(5170112, 5170112) And AtualizaVersaoEmpresa(5170112, 5170112) Then

            ' Reached only when both calls return True. And does not short-circuit in VB, so both
            ' version updates always run, and a False from either falls through to TrataErro and
            ' rolls back.
            supCommitTrans()

            Exit Sub
        End If

TrataErro:

        ' Reached by a raised error or by a failed version update, since Exit Sub above is the
        ' only way past this label.
        supRollback()

        modSUPRINT.glbRelatorioCancelado = True

    End Sub

    Public Sub AtualizaParametroIntegracaoContabil()
        ' The whole block runs only when the column is missing, so running this step again leaves
        ' the stored flag values as they are.
        If Not AuditaBaseDados_AuditaDB("GP", "ICTIPO ", "inAjustaLiquidoLocalDespesaInformada", "", 0) Then


            glbSQL = "alter table ICTIPO add inAjustaLiquidoLocalDespesaInformada smallint "
            supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

            glbSQL = "Update ICTIPO set inAjustaLiquidoLocalDespesaInformada = 0 "
            supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

            ' Descending year then month puts the latest exercise first: of rows 2017/12 and
            ' 2018/01, 2018/01 is picked.
            glbSQL = "SELECT TOP 1 * FROM ICTIPO "
            glbSQL &= "  order by nranoexercicio desc, nrmesexercicio desc  "

            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma)) = 0 Then

                ' Exit Do makes this loop handle only that first row, so every other row keeps the
                ' 0 set above.
                Do While Not glbSnapShot.EOF

                    glbSQL = "Update ICTIPO set inAjustaLiquidoLocalDespesaInformada = -1 "
                    glbSQL &= " WHERE NRANOEXERCICIO = " & glbSnapShot!nrAnoExercicio.Value
                    glbSQL &= " AND NRMESEXERCICIO = " & glbSnapShot!NRMESEXERCICIO.Value

                    supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

                    Exit Do

                Loop

            End If

        End If

    End Sub
    ''' <summary>
    ''' Any state code not listed, or no code found, falls to clsTriggerTCE_DBClass; every choice is
    ''' driven through the same AtualizaVersao call.
    ''' </summary>
    Private Sub Atualiza_TCE()

        Dim oTriggerTCE As clsTriggerTCE_DB

        Select Case RetornaSiglaUFEmpresa()
            Case "SP"
                oTriggerTCE = New clsTriggerTCESP_Versao
            Case "ES"
                oTriggerTCE = New clsTriggerTCEES_Versao
            Case "PE"
                oTriggerTCE = New clsTriggerTCEPE_Versao
            Case "PR"
                oTriggerTCE = New clsTriggerTCEPR_Versao
            Case "SC"
                oTriggerTCE = New clsTriggerFENRETEC_Versao
            Case "RS"
                oTriggerTCE = New clsTriggerTCERS_Versao

            Case Else
                oTriggerTCE = New clsTriggerTCE_DBClass
        End Select

        oTriggerTCE.AtualizaVersao()

        oTriggerTCE = Nothing

    End Sub
    ''' <summary>
    ''' The company/branch join gives cdPais and cdUF, and UnidadeFederacao in glbDatabase, not the
    ''' company base, maps them to sgUF. Only the first joined row is used, and if either lookup
    ''' finds nothing, the result is Nothing.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String

        Dim snapShot As DAORecordset

        glbSQL = "SELECT * " & _
                 "FROM Empresa, Filial " & _
                 "WHERE Filial.cdFilial = Empresa.cdFilial "

        If (Not SULibrary.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                             TipoRecordset.snpSnapshot, glbPlataforma, snapShot)) = 0 Then

            If Not snapShot.EOF Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL &= " WHERE cdPais = " & snapShot!cdPais.Value
                glbSQL &= " AND   cdUF =" & snapShot!cdUF.Value

                If Not SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                    GoTo TrataSaida
                End If

                If Not glbSnapShot.EOF Then
                    RetornaSiglaUFEmpresa = glbSnapShot!sgUF.Value
                End If
                glbSnapShot.Close()

            End If
            snapShot.Close()
        End If

TrataSaida:
    End Function
    Private Sub subTrataErro()
        vbf.FilePrintLine6(locFile, glbSQL)
        vbf.FilePrintLine6(locFile, "Erro: " & VB.Err.Number & " - " & VB.Err.Description)
    End Sub

End Module
