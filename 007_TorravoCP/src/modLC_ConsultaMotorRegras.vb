' Runs a rules-engine lookup against the integration database and returns the numeric code the
' user picked. The lookup talks back through shared globals: the SQL connection is switched first,
' supConsultaTabela shows the choice, and glbItemSelect and supRetiraRetorno carry the answer out.
' fugLC_MotorRegrasDescricao only reports success.
Imports SULibrary

Module modLC_ConsultaMotorRegras

    Public Function fugLC_MotorRegrasConsulta(parConsulta                                            As String,
                                              ByRef parRetorno                                       As Integer _
                                             ) As Boolean

        fugLC_MotorRegrasConsulta = False

        Try
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Shared globals: the database name is cleared and the SQL connection is pointed at
            ' the integration database so the lookup below runs there, and neither is set back
            ' afterwards.
            SULibrary.modSULIB.glbNomeDatabase = ""

            SULibrary.modSUSQL.glbConnect = glbDatabaseIntegracao.Connect

            Call supConsultaTabela("SOMENTEPADRAO", Nothing)
            ' An empty glbItemSelect means nothing was chosen, so parRetorno keeps its incoming
            ' value while the function still returns True.
            If glbItemSelect <> "" Then
                ' Val reads leading digits only, so "12abc" gives 12 and text with no leading
                ' digits gives 0.
                parRetorno = Val(supRetiraRetorno())
                ' Resetting the shared selection keeps a later caller from reading this pick
                ' again.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If

            fugLC_MotorRegrasConsulta = True

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' Any exception shows the translated error and the function stays False.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    Public Function fugLC_MotorRegrasDescricao(parCampo                                            As String,
                                               parValor                                            As String,
                                               parRetorno                                          As String _
                                              ) As Boolean

        fugLC_MotorRegrasDescricao = False

        Try
            fugLC_MotorRegrasDescricao = True

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Module
