Imports SULibrary
Imports VBLibrary

''' <summary>
''' The eSocial side of a change to the salary bands (clrSalarioFaixa's and clrReajusteFaixas'
''' saving): a band whose reference value changed (or that is new) changes the salary of every active
''' contract paid by it, so each of those contracts gets its contract-change event (S-2206) rebuilt in
''' the eSocial queue, once the queue's initial load of the employees (S-2200) was sent.
''' </summary>
Friend Class clsFaixaSalarialeSocial

    ''' <summary>parAntes / parDepois: the bands before and after saving (Faixa, VlrRef,
    ''' cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa).</summary>
    Public Sub PorcessarDadosFaixaSalarial(ByVal parAntes As clsContainer, ByVal parDepois As clsContainer)
        Try
            If parDepois Is Nothing Then Exit Sub
            If Not (funHabilitaeSocial("Eventos", False) AndAlso eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0)) Then Exit Sub

            Dim valoresAntes As New Dictionary(Of String, String)
            If parAntes IsNot Nothing Then
                parAntes.MoveFirst()
                While Not parAntes.EOF
                    valoresAntes(ChaveFaixa(parAntes)) = parAntes.Fields("VlrRef").AsString
                    parAntes.MoveNext()
                End While
            End If

            Dim layout As New clseSocialLayoutS2206
            Dim operacoes As New GARMETIX.eSocial.eSocialFila.Operacoes.S2206.Operacoes_S2206
            parDepois.MoveFirst()
            While Not parDepois.EOF
                Dim valorAntes As String = Nothing
                If Not valoresAntes.TryGetValue(ChaveFaixa(parDepois), valorAntes) OrElse valorAntes <> parDepois.Fields("VlrRef").AsString Then
                    Dim contratos As DAORecordset = Nothing
                    If supConsultaSQLParametros("SELECT cdMatricula, sqContrato FROM Funcionario" &
                                                " WHERE cdEstruturaSalarial = ? AND cdGrupoFaixaSalarial = ? AND nrSequenciaFaixa = ?" &
                                                "   AND dtRescisao IS NULL", glbDatabaseEmpresaODBC, contratos,
                                                parDepois.Fields("cdEstruturaSalarial").AsInteger, parDepois.Fields("cdGrupoFaixaSalarial").AsInteger,
                                                parDepois.Fields("nrSequenciaFaixa").AsInteger) Then
                        While Not contratos.EOF
                            operacoes.Alterar(layout.ObterChave(CInt(contratos("cdMatricula").Value), CShort(contratos("sqContrato").Value)))
                            contratos.MoveNext()
                        End While
                        contratos.Close()
                    End If
                End If
                parDepois.MoveNext()
            End While
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Shared Function ChaveFaixa(ByVal parFaixas As clsContainer) As String
        Return parFaixas.Fields("cdEstruturaSalarial").AsString & "|" & parFaixas.Fields("cdGrupoFaixaSalarial").AsString & "|" & parFaixas.Fields("nrSequenciaFaixa").AsString
    End Function

End Class
