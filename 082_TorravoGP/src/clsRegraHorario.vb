' Checks every HORARIO row in two parts. Each of the four clock fields must be non-null and, when
' all four are nonzero, must pass clsRegrasUtils.IsInvalidValue. inIntervaloJornada must be
' non-null and accepted for the tpInterv eSocial item. Every failure adds one message labelled
' "cdHorario - dsHorario" and one error, so one row can add up to five.
Imports VBLibrary
Imports SULibrary

Class clsRegraHorario
    Implements clsRegra

    Private Function Valida(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim rs As DAORecordset
        Dim util As New clsRegrasUtils

        ' Arrays with an upper bound of 3 hold four entries each; the loop below indexes both with
        ' the same i, so they must stay in step.
        Dim aCampos(3) As String
        Dim aDescricao(3) As String

        If Not supCreateRecordset(" SELECT " &
                                     " * FROM HORARIO ", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then


            aCampos(0) = "HrEntrada" : aDescricao(0) = "Entrada"
            aCampos(1) = "HrInicioIntervalo" : aDescricao(1) = "Intervalo De"
            aCampos(2) = "HrFimIntervalo" : aDescricao(2) = "Intervalo Até"
            aCampos(3) = "HrSaida" : aDescricao(3) = "Saída"

            Do While (Not rs.EOF)
                Dim i As Int16


                For i = 0 To UBound(aCampos)

                    If IsNull(rs.Fields(aCampos(i)).Value) Then
                        Relatorio.AdicionarMensagemRelatorio(util.GetDescricaoCampo(aCampos(i), "Horario", aDescricao(i)) & " está nulo. ", "" & rs.Fields("cdHorario").Value & " - " & rs.Fields("dsHorario").Value)
                        itemValidacao.AumentaQuantidadeErros(1)

                    ElseIf ((Not rs.Fields("HrInicioIntervalo").Value = 0 And Not rs.Fields("HrFimIntervalo").Value = 0 And Not rs.Fields("HrEntrada").Value = 0 And Not rs.Fields("hrSaida").Value = 0) AndAlso util.IsInvalidValue(rs, aCampos(i))) Then
                        Relatorio.AdicionarMensagemRelatorio("Campo " & util.GetDescricaoCampo(aCampos(i), "Horario", aDescricao(i)) & " sem informação cadastrada.", "" & rs.Fields("cdHorario").Value & " - " & rs.Fields("dsHorario").Value)
                        itemValidacao.AumentaQuantidadeErros(1)
                    End If

                Next

                ' Null is reported before the tpInterv lookup, so the lookup only receives a real
                ' value and the row adds at most one error here.
                If IsNull(rs.Fields("inIntervaloJornada").value) Then
                    Relatorio.AdicionarMensagemRelatorio(util.GetDescricaoCampo("inIntervaloJornada ", "Horario", "Lei para enquadramento seguros diferenciados") & " está nulo. ", "" & rs.Fields("cdHorario").Value & " - " & rs.Fields("dsHorario").Value)
                    itemValidacao.AumentaQuantidadeErros(1)
                Else
                    If Not (util.ValorValidoEsocialCampoItem(rs.Fields("inIntervaloJornada").value, "tpInterv", "")) Then
                        Relatorio.AdicionarMensagemRelatorio(util.GetDescricaoCampo("inIntervaloJornada", "Horario", "Intervalo de Jornada") & " sem informação cadastrada. ", "" & rs.Fields("cdHorario").Value & " - " & rs.Fields("dsHorario").Value)
                        itemValidacao.AumentaQuantidadeErros(1)
                    End If
                End If

                rs.MoveNext()
            Loop
        End If


    End Function

End Class
