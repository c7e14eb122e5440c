' Holds the single-row configuration of the CP database's Parametros table as public fields.
' CarregaParametros builds the select list, runs it on the global CP connection and copies the
' first row into the fields. Two columns are optional and are read only when the table has them.
' ObterNomePrefeitura and ObterNumeroRelease each read one value from whatever database is passed
' in and do not touch the fields. Fields that are not filled, such as the optional municipality
' codes on a table without those columns, keep their type defaults.
Imports VBLibrary
Imports SULibrary.modSU
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFuncoesGlobais
Imports SULibrary

Public Class ParametroDTO


    Public nmPrefeitura As String
    Public nrSerie As String
    Public dsEnderecoPrefeitura As String
    Public nmCidadePrefeitura As String
    Public nmEstadoPrefeitura As String
    Public sgUFPrefeitura As String
    Public nrCGCPrefeitura As Decimal
    Public cdMunicipioSIAFI As Integer
    Public cdMunicipioIBGE As Integer
    Public nrPopulacaoMunicipio As Integer
    Public cdMunicipioIBGECompleto As Integer
    Public idTipoInstituicao As Short
    Public idPlanoPadrao As Short
    Public dsMascaraContabil As String
    Public dtExpiracao As Date
    Public idFormaContabilizacao As GARMETIX.Financeira.Dominio.enuTipoBaseDados
    Public cdMunicipioTCE As Integer
    ''' <summary>
    ''' Derived in CarregaParametros from idPlanoPadrao rather than read from the table.
    ''' </summary>
    Public EhPlanoPadrao As Boolean

    Public dtAnoInicialPlurianual As Short
    Public dtAnoFinalPlurianual As Short
    Public nrUsuarios As Short


    ''' <summary>
    ''' Queries the database passed in, so it does not depend on CarregaParametros having run and
    ''' can target any connection.
    ''' </summary>
    Public Function ObterNomePrefeitura(parDataBase As DAODatabase) As String

        Return SULibrary.modSUSQL.supValorSQL("SELECT nmPrefeitura FROM Parametros WITH (NOLOCK)",
                                          512, parDataBase, "nmPrefeitura", "")
    End Function
    ''' <summary>
    ''' Returns False when the query fails or Parametros has no rows. Only the first row is copied
    ''' into the fields.
    ''' </summary>
    Public Function CarregaParametros() As Boolean

        Dim locSQL As String
        Dim locConsulta As DAORecordset


        locSQL = "SELECT nmPrefeitura,"
        locSQL = locSQL & " nrSerie,"
        locSQL = locSQL & " dsEnderecoPrefeitura,"
        locSQL = locSQL & " nmCidadePrefeitura,"
        locSQL = locSQL & " nmEstadoPrefeitura,"
        ' Optional columns are added only when fugExisteCampoTabela finds them in Parametros. Each
        ' one ends with a comma, so the list stays valid whether or not they are present.
        If fugExisteCampoTabela("cdMunicipioIBGECompleto", "Parametros", GARMETIX.Financeira.Dominio.enuBancoFinanceira.CP) Then
            locSQL = locSQL & " cdMunicipioIBGECompleto, "
        End If
        If fugExisteCampoTabela("cdMunicipioTCE", "Parametros", GARMETIX.Financeira.Dominio.enuBancoFinanceira.CP) Then
            locSQL = locSQL & " cdMunicipioTCE, "
        End If
        locSQL = locSQL & " sgUFPrefeitura,"
        locSQL = locSQL & " nrCGCPrefeitura,"
        locSQL = locSQL & " cdMunicipioSIAFI,"
        locSQL = locSQL & " cdMunicipioIBGE,"
        locSQL = locSQL & " nrPopulacaoMunicipio,"
        locSQL = locSQL & " idTipoInstituicao,"
        locSQL = locSQL & " idPlanoPadrao,"
        locSQL = locSQL & " dsMascaraContabil,"
        locSQL = locSQL & " dtExpiracao,"
        locSQL = locSQL & " idFormaContabilizacao,"
        locSQL = locSQL & " dtAnoInicialPlurianual,"
        locSQL = locSQL & " dtAnoFinalPlurianual,"
        locSQL = locSQL & " nrUsuarios"

        locSQL = locSQL & " FROM Parametros WITH (NOLOCK)"

        ' Reads through the global glbDataBaseCPODBC connection, not a database passed in.
        If Not SULibrary.modSUSQL.supConsultaSQL(locSQL, 512 + 128, glbDataBaseCPODBC, locConsulta) Then
            Return False
        End If

        ' The recordset is closed on the empty path as well, before returning False.
        If (locConsulta.EOF) Then
            locConsulta.Close()
            Return False
        End If

        Me.nmPrefeitura = locConsulta("nmPrefeitura").Value
        Me.nrSerie = locConsulta("nrSerie").Value
        Me.dsEnderecoPrefeitura = locConsulta("dsEnderecoPrefeitura").Value
        Me.nmCidadePrefeitura = locConsulta("nmCidadePrefeitura").Value
        Me.nmEstadoPrefeitura = locConsulta("nmEstadoPrefeitura").Value
        Me.sgUFPrefeitura = locConsulta("sgUFPrefeitura").Value
        Me.nrCGCPrefeitura = locConsulta("nrCGCPrefeitura").Value
        Me.cdMunicipioIBGE = locConsulta("cdMunicipioIBGE").Value
        Me.nrPopulacaoMunicipio = locConsulta("nrPopulacaoMunicipio").Value
        ' The same existence check used for the select list guards each optional read, because
        ' reading a column that was not selected would fail. Both checks for a column must stay in
        ' step.
        If fugExisteCampoTabela("cdMunicipioIBGECompleto", "Parametros", GARMETIX.Financeira.Dominio.enuBancoFinanceira.CP) Then
            Me.cdMunicipioIBGECompleto = locConsulta("cdMunicipioIBGECompleto").Value
        End If
        Me.idTipoInstituicao = locConsulta("idTipoInstituicao").Value
        Me.idPlanoPadrao = locConsulta("idPlanoPadrao").Value
        Me.dsMascaraContabil = locConsulta("dsMascaraContabil").Value
        Me.dtExpiracao = locConsulta("DtExpiracao").Value
        Me.idFormaContabilizacao = locConsulta("idFormaContabilizacao").Value
        If fugExisteCampoTabela("cdMunicipioTCE", "Parametros", GARMETIX.Financeira.Dominio.enuBancoFinanceira.CP) Then
            Me.cdMunicipioTCE = locConsulta("cdMunicipioTCE").Value
        End If
        Me.dtAnoInicialPlurianual = locConsulta("dtAnoInicialPlurianual").Value
        Me.dtAnoFinalPlurianual = locConsulta("dtAnoFinalPlurianual").Value
        Me.nrUsuarios = locConsulta("nrUsuarios").Value
        Me.cdMunicipioSIAFI = locConsulta("cdMunicipioSIAFI").Value
        ' An idPlanoPadrao of 1 gives False; any other value, for example 2, gives True.
        Me.EhPlanoPadrao = (Me.idPlanoPadrao <> 1)

        locConsulta.Close()
        Return True
    End Function
    ''' <summary>
    ''' Reads nrVersaoRelease from the given database as a Double, independent of the loaded fields.
    ''' </summary>
    Public Function ObterNumeroRelease(parDataBase As DAODatabase) As Double

        Return SULibrary.modSUSQL.supValorSQL("SELECT nrVersaoRelease FROM Parametros WITH (NOLOCK)",
                                          512, parDataBase, "nrVersaoRelease", 0)
    End Function
End Class
