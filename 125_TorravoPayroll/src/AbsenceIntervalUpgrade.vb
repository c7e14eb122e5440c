' Rebuilds the absence-interval history in the company database once, using
' InstalacaoGeral.inControleVersaoInterm as a run marker. It resets inContaAte31 on every
' MotivoAfastamentoIntervalo row. It then calls RefazHistoricoAfastamentoIntervalo for each
' distinct cdMatricula/sqContrato found in HistoricoAfastamento from a cutoff date on, and finally
' writes 6 to the marker.
Imports SULibrary
Imports VBLibrary

Public Class AbsenceIntervalUpgrade
    Inherits clsVersaoBase

    Public Sub New()

    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        AtualizaMotivoAfastamentoIntervalo()
    End Sub

    Private Sub AtualizaMotivoAfastamentoIntervalo()
        Dim rs As DAORecordset

        glbSQL = "Select inControleVersaoInterm" & _
                 " from InstalacaoGeral"

        funConsultaSQLEx(glbSQL, 0, glbDatabaseEmpresaODBC, rs)

        ' A marker already at 6 means a previous run reached the final update, so the routine
        ' closes the recordset and returns without touching any data.
        If CInt(rs("inControleVersaoInterm").Value) = 6 Then
            rs.Close()
            Exit Sub
        End If

        rs.Close()

        glbSQL = "Update MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " set inContaAte31 = 0 "

        funExecutaSQLEx(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = "Select distinct cdMatricula, sqContrato from HistoricoAfastamento "
        glbSQL = glbSQL & " where dtGravacao >= '07/17/2019'"

        funConsultaSQLEx(glbSQL, 0, glbDatabaseEmpresaODBC, rs)

        While Not rs.EOF
            ' A False result throws, which skips the marker update below. The next run then
            ' repeats the reset and every rebuild.
            If Not RefazHistoricoAfastamentoIntervalo(CDbl(rs("cdMatricula").Value), CShort(rs("sqContrato").Value), 0) Then
                Throw New System.Exception("Erro ao refazer o histórico de afastamentos.")
            End If

            rs.MoveNext()
        End While

        rs.Close()

        glbSQL = "Update InstalacaoGeral set inControleVersaoInterm = 6"

        funExecutaSQLEx(glbSQL, 0, glbDatabaseEmpresaODBC)

    End Sub

End Class
