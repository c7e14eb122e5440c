' Fills the economic category of each row of a work payroll table (named by locTabelaWorkFicha)
' from ICEvento entries for the current exercise month and year. AbreICTipo loads the integration
' type 1 row of ICTipo into locContainerICTipo, and it must run before CarregaCategoriaEconomica,
' which reads inReferencia from that container to choose the reference column stored in
' locnmCampo. CarregaCategoriaEconomica then runs three passes of select-then-update, all through
' the shared glbSQL text and glbSnapShot recordset. CancelaProcesso stores a stop flag in
' locInterrompe.
Imports SULibrary

Partial Public Class clsMovimentoContabil


    Private Sub AbreICTipo()
        'Seleciona o tipo de integração débito ou crédito
        glbSQL = "Select * from ICTipo"
        glbSQL = glbSQL + " where cdTipoIntegracao = 1"
        ' Month and year are appended as bare numbers, so the locals must hold numeric values.
        glbSQL = glbSQL + "   and nrMesExercicio =" & Me.locMesExercicio
        glbSQL = glbSQL + "   and nrAnoExercicio =" & Me.locAnoExercicio

        CarregaSQL_GPEmpresa(glbSQL, locContainerICTipo)
    End Sub
    Public Property CancelaProcesso() As Short
        Get
            locInterrompe = 0
        End Get
        Set(ByVal Value As Short)
            ' After storing the flag, DoEvents6 is called so that pending events are handled right
            ' away.
            locInterrompe = Value

            VBLibrary.VB6Methods.DoEvents6()
        End Set
    End Property

    Private Sub CarregaCategoriaEconomica()
        'pega o valor da referencia conforme a opção no ICTipo (vinculo ou seqindicador )
        'cdreferencia: em cdVerba
        'em cada campo da workficha deve verificar se tem verba com categoria economica informada no ICEvento se existir grava com categoria da workficha 
        'se nao estiver inforamda no ICevento grava categoria da workficha.
        locnmCampo = ""
        ' "V" ties ICEvento.cdReferencia to the employment link column and "I" ties it to the
        ' indicator sequence; any other value leaves locnmCampo empty, so the first pass is
        ' skipped and the later passes match on cdVerba alone.
        If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
            locnmCampo = "cdVinculoEmpregaticio"
        ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
            locnmCampo = "nrSequenciaIndicador"
        End If
        If locnmCampo <> "" Then
            ' The correlated subquery returns the category from ICEvento for each distinct verba
            ' and reference pair, or null when no event matches.
            glbSQL = "Select distinct " & locnmCampo & " , "
            glbSQL = glbSQL & " (select ICEvento.cdCategoriaEconomica From ICEvento "
            glbSQL = glbSQL & "   where ICEvento.cdEvento = " & locTabelaWorkFicha & ".cdVerba"
            If locnmCampo <> "" Then glbSQL = glbSQL & " and ICEvento.cdReferencia = " & locTabelaWorkFicha & "." & locnmCampo
            glbSQL = glbSQL & "   and nrAnoExercicio = " & locAnoExercicio
            glbSQL = glbSQL & "   and nrMesExercicio = " & locMesExercicio
            glbSQL = glbSQL & " ) as cdCategoriaEconomica, cdVerba"
            glbSQL = glbSQL & "   From " & locTabelaWorkFicha

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

            Do While glbSnapShot.EOF = False

                ' Rows are updated when the looked-up category is blank or non-zero numeric; a
                ' value such as "0" gives Val 0 and is not blank, so that row keeps its current
                ' category.
                If Trim(glbSnapShot("cdCategoriaEconomica").Value) = "" OrElse Val(glbSnapShot("cdCategoriaEconomica").Value) <> 0 Then

                    glbSQL = "Update " & locTabelaWorkFicha
                    ' The value is appended to "" to turn it into text, and single quotes are
                    ' doubled so it fits inside the SQL string literal.
                    glbSQL = glbSQL & " set cdCategoriaEconomica = '" & Replace(glbSnapShot("cdCategoriaEconomica").Value & "", "'", "''") & "'"
                    glbSQL = glbSQL & " where cdVerba =" & glbSnapShot("cdverba").Value
                    If locnmCampo <> "" Then glbSQL = glbSQL & " and " & locnmCampo & " = " & glbSnapShot(locnmCampo).Value
                    ' Any failed statement ends the whole method, so the remaining passes do not
                    ' run.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then Exit Sub
                End If

                glbSnapShot.MoveNext()

            Loop
            glbSnapShot.Close()
        End If

        ' Second pass: rows with no matching ICEvento entry keep their own category, written back
        ' unchanged, and have cdVinculoEmpregaticio reset to 0, even when locnmCampo is the
        ' indicator column.
        glbSQL = "Select distinct "
        If locnmCampo <> "" Then glbSQL = glbSQL & locnmCampo & ","
        glbSQL = glbSQL & " cdCategoriaEconomica, cdVerba  from " & locTabelaWorkFicha
        glbSQL = glbSQL & " where not exists(Select ICEvento.cdReferencia from ICEvento"
        glbSQL = glbSQL & " where nrAnoExercicio = " & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio
        If locnmCampo <> "" Then glbSQL = glbSQL & " and ICEvento.cdReferencia =" & locTabelaWorkFicha & "." & locnmCampo
        glbSQL = glbSQL & " and ICEvento.cdEvento =" & locTabelaWorkFicha & ".cdVerba)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
        Do While glbSnapShot.EOF = False
            glbSQL = "Update " & locTabelaWorkFicha
            glbSQL = glbSQL & " set cdVinculoEmpregaticio = 0"
            glbSQL = glbSQL & ", cdCategoriaEconomica = '" & Replace(glbSnapShot("cdCategoriaEconomica").Value & "", "'", "''") & "'"
            glbSQL = glbSQL & " where cdverba =" & glbSnapShot("cdverba").Value
            If locnmCampo <> "" Then glbSQL = glbSQL & " and " & locnmCampo & " = " & glbSnapShot(locnmCampo).Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then Exit Sub
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        'categoria economica no ICEvento
        glbSQL = "Select cdCategoriaEconomica, cdEvento, cdReferencia  from ICEvento"
        glbSQL = glbSQL & " where cdReferencia > 0"
        glbSQL = glbSQL & " and nrAnoExercicio = " & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
        Do While glbSnapShot.EOF = False
            glbSQL = "Update " & locTabelaWorkFicha
            glbSQL = glbSQL & " set cdCategoriaEconomica = '" & Replace(glbSnapShot("cdCategoriaEconomica").Value & "", "'", "''") & "'"
            glbSQL = glbSQL & " where cdverba =" & glbSnapShot("cdEvento").Value
            If locnmCampo <> "" Then glbSQL = glbSQL & " and " & locnmCampo & " =" & glbSnapShot("cdReferencia").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then Exit Sub
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

    End Sub
End Class
