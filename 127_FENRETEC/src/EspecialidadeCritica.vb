''' <summary>
''' Reports each specialty record whose homologation date is not a date or is left at the minimum
''' Date value, as one Critica tagged Especialidade.txt; all other records produce nothing.
''' </summary>
Public Class EspecialidadeCritica

    Public Shared Function ObterCriticas(pList As List(Of Especialidade)) As List(Of Critica.Critica)

        Dim lstRetorno As New List(Of Critica.Critica)

        Dim mv_strVRF_NMED As String
        Dim mv_strVRF_AMED As String


        For Each mv_objEspecialidade As Especialidade In pList

            ' Needs at least four characters, since Mid rejects the start Len - 3 once it falls
            ' below 1. "00152023" yields "2023" here and "0015" below.
            mv_strVRF_AMED = Mid(mv_objEspecialidade.NumeroEdital, Len(mv_objEspecialidade.NumeroEdital) - 3, 4)
            mv_strVRF_NMED = Mid(mv_objEspecialidade.NumeroEdital, 1, Len(mv_objEspecialidade.NumeroEdital) - 4)


            'CRÍTICA
            'Caso o preenchimento do campo Data de Homologacao do Cargo não esteja preenchido e não seja uma data
            If Not IsDate(mv_objEspecialidade.DataHomologacao) Or mv_objEspecialidade.DataHomologacao <= #12:00:00 AM# Then

                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "Especialidade.txt"
                ' TipoEdital 1 selects "Concurso ", and any other value selects "Processo Seletivo
                ' ". The function code appears only when it is non-blank.
                oCritica.Mensagem = ("Data de Homologação do Cargo/Função " & mv_objEspecialidade.CodigoCargoCritica & IIf(Trim(mv_objEspecialidade.CodigoFuncaoCritica) <> "", "/" & mv_objEspecialidade.CodigoFuncaoCritica, "") & " não preenchida para o " & IIf(mv_objEspecialidade.TipoEdital = 1, "Concurso ", "Processo Seletivo ") & String.Format("{0} / {1}", mv_strVRF_NMED, mv_strVRF_AMED) & ". Campo obrigatório. ")
                lstRetorno.Add(oCritica)

            End If


        Next

        Return lstRetorno

    End Function


End Class
