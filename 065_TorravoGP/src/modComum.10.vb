' Sets up and tears down the shared lookup objects that the company database depends on, for a
' fixed list of table names. Deleta_Visao_Sql drops one view per name and ignores errors, so names
' that are already gone do not stop it. Cria_Sinonimo_Oracle resolves two Oracle user names and
' calls Cria_Sinonimo_Oracle_Monta for each table; that method creates a synonym only when a
' catalog query finds none. Drop_Sinonimo_Oracle drops the same synonym names without checking
' first. Every SQL statement goes through the global glbSQL and the module's shared connection
' globals.
Imports SULibrary

Partial Public Module modComum

    ''' <summary>
    ''' Builds each DROP VIEW in glbSQL and runs it straight on the ODBC connection, one statement
    ''' per name, without reading any rows back.
    ''' </summary>
    Public Sub Deleta_Visao_Sql()
        '## OBJETIVO            : Deleta Visoes para comandos @Select

        On Error Resume Next

        ' Each pair works the same way: overwrite glbSQL, then execute it. The order of the pairs
        ' does not matter because no drop depends on another.
        glbSQL = "Drop view CampoBaseDados "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view CBOCargo  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view ConselhoRegional  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view Cotacao  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view EstadoCivil  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view GrauDependencia  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view GrauInstrucao  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view GrupoCBOCargo  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view IndicadorEconomico  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view INSS  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view IntervaloDesligamento  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view IntervaloIR  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view IR  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view Moeda  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view MotivoEvolucao  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view Municipio  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view Pais  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view Nacionalidade  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view Parametros  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view PermissaoEmpresa  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view PermissaoGravacaoExclusao  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view PermissaoNegada  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view RolEmpresas  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view Texto  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view TipoAdmissao  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view TipoCalculo  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view TipoContaCorrente  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view TipoDesligamento  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view TipoLogradouro  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view TipoProcesso  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view TipoRelatorio  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view TipoRelatorioXCampo  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view UnidadeFederacao  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view Usuario  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view VinculoRais  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        ' The view names match the synonym lists below except at the edges: this list has
        ' OperadoraConvenio and OperadoraPlano, and the synonym lists have CampoBaseDadosGerador
        ' and TipoEspecieBeneficioINSS.
        glbSQL = "Drop view Evento  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view EventoOcorrencia  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view EventoOcorrenciaNivel  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view OperadoraConvenio  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        glbSQL = "Drop view OperadoraPlano  "
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

    End Sub

    ''' <summary>
    ''' Resolves the two owners once and then makes one independent call per table. A failure on one
    ''' name only ends that call, so the loop carries on with the next.
    ''' </summary>
    Public Sub Cria_Sinonimo_Oracle()

        Dim strUserGPG As String
        Dim strUserGP As String

        ' The "GPG" user is the owner the synonyms point to. The "GP" user is the owner whose
        ' schema is checked for an existing synonym.
        strUserGPG = UCase(TraduzUserOracle("GPG"))
        strUserGP = UCase(TraduzUserOracle("GP"))

        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "CampoBaseDados")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "CampoBaseDadosGerador")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "CBOCargo")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "ConselhoRegional")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "Cotacao")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "EstadoCivil")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "GrauDependencia")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "GrauInstrucao")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "GrupoCBOCargo")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "IndicadorEconomico")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "INSS")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "IntervaloDesligamento")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "IntervaloIR")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "IR")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "Moeda")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "MotivoEvolucao")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "Municipio")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "Pais")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "Nacionalidade")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "Parametros")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "PermissaoEmpresa")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "PermissaoGravacaoExclusao")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "PermissaoNegada")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "RolEmpresas")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "Texto")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "TipoAdmissao")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "TipoCalculo")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "TipoContaCorrente")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "TipoDesligamento")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "TipoLogradouro")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "TipoProcesso")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "TipoRelatorio")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "TipoRelatorioXCampo")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "UnidadeFederacao")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "Usuario")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "VinculoRais")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "Evento")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "EventoOcorrencia")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "EventoOcorrenciaNivel")
        Call Cria_Sinonimo_Oracle_Monta(strUserGPG, strUserGP, "TipoEspecieBeneficioINSS")

    End Sub

    ''' <summary>
    ''' Makes the synonym idempotent. It first checks the catalog, and it issues CREATE SYNONYM only
    ''' when no match exists, so a second run does not try to create a duplicate.
    ''' </summary>
    Public Sub Cria_Sinonimo_Oracle_Monta(ByVal parUser As String, ByVal parUserEmpresa As String, ByVal parTabela As String)

        ' Single quotes in the owner are doubled so the value stays a valid SQL literal. The owner
        ' comparison is against upper() of the value, so mixed-case input still matches.
        glbSQL = "select * from all_objects " & _
                 "where OWNER = upper('" & Replace(parUserEmpresa, "'", "''") & "') " & _
                 "and upper(OBJECT_TYPE) = 'SYNONYM'"
        ' The name is matched case-insensitively on both sides, so "Moeda" finds an existing MOEDA
        ' synonym.
        glbSQL = glbSQL & " and upper(OBJECT_NAME) = upper('" & Replace(parTabela, "'", "''") & "')"
        ' The recordset's rows are read from glbSnapShot below. The block runs only when the call
        ' reports success, so a failed catalog query creates nothing and closes nothing.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then

            ' EOF right after opening means the catalog returned no rows, so no synonym with that
            ' name is owned by parUserEmpresa.
            If glbSnapShot.EOF Then
                '## CRIA SINONIMO ##
                glbSQL = "CREATE SYNONYM " & parTabela & " FOR " & parUser & "." & UCase(parTabela)

                ' The DDL runs through the same recordset helper. When it reports failure the
                ' routine returns at once, before the Close below.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then
                    Exit Sub
                End If
            End If
            ' Reached whether or not a synonym was created, so the catalog snapshot opened above
            ' is closed on both paths.
            glbSnapShot.Close()

        End If

    End Sub

    ''' <summary>
    ''' Covers exactly the same 40 names as Cria_Sinonimo_Oracle, so running the two in turn removes
    ''' everything the create step could have added.
    ''' </summary>
    Public Sub Drop_Sinonimo_Oracle()

        Call Drop_Sinonimo_Oracle_Monta("CampoBaseDados")
        Call Drop_Sinonimo_Oracle_Monta("CampoBaseDadosGerador")
        Call Drop_Sinonimo_Oracle_Monta("CBOCargo")
        Call Drop_Sinonimo_Oracle_Monta("ConselhoRegional")
        Call Drop_Sinonimo_Oracle_Monta("Cotacao")
        Call Drop_Sinonimo_Oracle_Monta("EstadoCivil")
        Call Drop_Sinonimo_Oracle_Monta("GrauDependencia")
        Call Drop_Sinonimo_Oracle_Monta("GrauInstrucao")
        Call Drop_Sinonimo_Oracle_Monta("GrupoCBOCargo")
        Call Drop_Sinonimo_Oracle_Monta("IndicadorEconomico")
        Call Drop_Sinonimo_Oracle_Monta("INSS")
        Call Drop_Sinonimo_Oracle_Monta("IntervaloDesligamento")
        Call Drop_Sinonimo_Oracle_Monta("IntervaloIR")
        Call Drop_Sinonimo_Oracle_Monta("IR")
        Call Drop_Sinonimo_Oracle_Monta("Moeda")
        Call Drop_Sinonimo_Oracle_Monta("MotivoEvolucao")
        Call Drop_Sinonimo_Oracle_Monta("Municipio")
        Call Drop_Sinonimo_Oracle_Monta("Pais")
        Call Drop_Sinonimo_Oracle_Monta("Nacionalidade")
        Call Drop_Sinonimo_Oracle_Monta("Parametros")
        Call Drop_Sinonimo_Oracle_Monta("PermissaoEmpresa")
        Call Drop_Sinonimo_Oracle_Monta("PermissaoGravacaoExclusao")
        Call Drop_Sinonimo_Oracle_Monta("PermissaoNegada")
        Call Drop_Sinonimo_Oracle_Monta("RolEmpresas")
        Call Drop_Sinonimo_Oracle_Monta("Texto")
        Call Drop_Sinonimo_Oracle_Monta("TipoAdmissao")
        Call Drop_Sinonimo_Oracle_Monta("TipoCalculo")
        Call Drop_Sinonimo_Oracle_Monta("TipoContaCorrente")
        Call Drop_Sinonimo_Oracle_Monta("TipoDesligamento")
        Call Drop_Sinonimo_Oracle_Monta("TipoLogradouro")
        Call Drop_Sinonimo_Oracle_Monta("TipoProcesso")
        Call Drop_Sinonimo_Oracle_Monta("TipoRelatorio")
        Call Drop_Sinonimo_Oracle_Monta("TipoRelatorioXCampo")
        Call Drop_Sinonimo_Oracle_Monta("UnidadeFederacao")
        Call Drop_Sinonimo_Oracle_Monta("Usuario")
        Call Drop_Sinonimo_Oracle_Monta("VinculoRais")
        Call Drop_Sinonimo_Oracle_Monta("Evento")
        Call Drop_Sinonimo_Oracle_Monta("EventoOcorrencia")
        Call Drop_Sinonimo_Oracle_Monta("EventoOcorrenciaNivel")
        Call Drop_Sinonimo_Oracle_Monta("TipoEspecieBeneficioINSS")

    End Sub

    ''' <summary>
    ''' Drops with no existence check. PTabela is an Object and is converted to text by the string
    ''' concatenation.
    ''' </summary>
    Public Sub Drop_Sinonimo_Oracle_Monta(ByVal PTabela As Object)

        glbSQL = "DROP Synonym " & PTabela

        ' The return value is not checked, so the caller moves on to the next name whatever the
        ' result of this DROP.
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

    End Sub

End Module
