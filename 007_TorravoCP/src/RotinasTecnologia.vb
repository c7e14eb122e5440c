' Opens the data server connections window. It picks a serial number, applies the user's
' permissions for it, registers seven named ODBC connections and then shows the window. Any
' exception in these steps goes to sugTrataMensagensSistema, so the window is not shown when an
' earlier step fails.
Imports SULibrary

Public Class RotinasTecnologia

    ''' <summary>
    ''' Maps each of the four known systems to its fixed serial; any other system gets an empty
    ''' string.
    ''' </summary>
    Private Function ObterLicencaUsoDesenvolvimento(ByVal parSistema As enumSistema) As String
        Select Case parSistema
            Case enumSistema.TORRAVO_CP
                Return "<NUMERO_SERIE_CP>"
            Case enumSistema.TORRAVO_PL
                Return "<NUMERO_SERIE_PL>"
            Case enumSistema.TORRAVO_RF
                Return "<NUMERO_SERIE_RF>"
            Case enumSistema.TORRAVO_ST
                Return "<NUMERO_SERIE_ST>"
            Case Else
                Return ""
        End Select
    End Function

    Public Sub AbreTelaConexoesServidorDados()

        Dim objConexoes As New clsConexoes
        Try
            Dim numeroSerie As String

            ' Outside development mode the serial comes from ObterLicencaUsoDesenvolvimento; in
            ' development mode it is read from Parametros, using the TC database for TORRAVO_RF.
            If fugModoDesenvolvimento() Then
                numeroSerie = supValorSQL("SELECT nrSerie FROM Parametros", _
                                                            512, _
                                                            If(glbSistema = enumSistema.TORRAVO_RF, _
                                                               glbDataBaseTCODBC, _
                                                               modSUSQL.glbDataBaseODBC), _
                                                           "nrSerie", _
                                                           "").ToString
            Else
                numeroSerie = ObterLicencaUsoDesenvolvimento(glbSistema)
            End If

            ' Permissions are applied before any connection is added or the window is shown.
            objConexoes.AplicaPermissoesUsuario(numeroSerie)

            objConexoes.AdicionaConexao("CPC", glbDataBaseCPODBC)

            ' The exercise number is appended to the CPE and CPI names, so those two names change
            ' with glbExercicio while the other five stay fixed. CPE uses the movement database
            ' and CPI uses the TC database.
            objConexoes.AdicionaConexao("CPE" & CStr(glbExercicio), glbDatabaseMvtoODBC)
            objConexoes.AdicionaConexao("CPO", glbDataBaseORODBC)
            objConexoes.AdicionaConexao("CPT", glbDataBaseSTODBC)

            objConexoes.AdicionaConexao("CPI" & CStr(glbExercicio), glbDataBaseTCODBC)
            objConexoes.AdicionaConexao("PPA", glbDataBasePAODBC)
            objConexoes.AdicionaConexao("IA", glbDataBaseIAODBC)

            objConexoes.MostraJanela(Nothing)

        Catch exc As Exception
            sugTrataMensagensSistema(exc)
        End Try

    End Sub

End Class
