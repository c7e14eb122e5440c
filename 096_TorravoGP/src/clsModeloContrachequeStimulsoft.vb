' Reads Stimulsoft report layouts stored as bytes in PORTAL_CONTRACHEQUE_MODELOS. It can write one
' layout to a file, or bring a customized layout up to date with a default one. For the update,
' AtualizaCampos first trims the connection string. It then loads the default layout's data
' sources and the customized report, adds every default column the customized layout lacks, and
' writes the customized layout back only when a column was added. The private readers and the
' writer open their connections with the current _stringConexao.
Imports System.Data.Odbc
Imports System.Text
Imports Stimulsoft.Report
Imports Stimulsoft.Report.Dictionary

Public Class clsModeloContrachequeStimulsoft

    ''' <summary>
    ''' Connection string given to the constructor; ExportarLayout and AtualizaCampos replace it
    ''' with the trimmed form from MontaStringConexao.
    ''' </summary>
    Dim _stringConexao As String
    Dim _lstDataSoucePadrao As StiDataSourcesCollection
    ''' <summary>
    ''' Data sources of _reportCustomizado, filled by LerEstruturaCustomizada and extended by
    ''' AtualizouCamposStimulsoft.
    ''' </summary>
    Dim _lstDataSouceCustomizado As StiDataSourcesCollection
    ''' <summary>
    ''' Kept on the instance so the layout loaded by LerEstruturaCustomizada is the same report
    ''' later serialized by AtualizaLayoutCustomizado.
    ''' </summary>
    Private ReadOnly _reportCustomizado As StiReport


    Public Sub New(stringConexao As String)
        Me._stringConexao = stringConexao
        Me._reportCustomizado = New StiReport
    End Sub

    ''' <summary>
    ''' Loads layout number modelo and saves it to the file path diretorio, after trimming the
    ''' connection string as AtualizaCampos does.
    ''' </summary>
    Public Sub ExportarLayout(modelo As Integer, diretorio As String)

        Dim rel As New StiReport
        _stringConexao = MontaStringConexao()
        Using con As New OdbcConnection(_stringConexao)
            con.Open()
            Using comando As New OdbcCommand("SELECT MD_MODELO_CONTRACHEQUE FROM PORTAL_CONTRACHEQUE_MODELOS WHERE CD_MODELO_CONTRACHEQUE = ?", con)
                comando.Parameters.Add("@ID", OdbcType.Int).Value = modelo
                Dim layout() As Byte = comando.ExecuteScalar
                rel.Load(layout)
                rel.Save(diretorio)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Keeps only segments containing DSN=, UID=, PWD= or DATABASE=, each closed with a semicolon,
    ''' so "DSN=rh;UID=u;APP=x;PWD=p" becomes "DSN=rh;UID=u;PWD=p;". The test is a substring match.
    ''' Filtering already filtered text returns it unchanged, so repeated calls give the same
    ''' string.
    ''' </summary>
    Private Function MontaStringConexao() As String
        Dim sb = New StringBuilder
        Dim conexao() As String = _stringConexao.Split(";"c)
        For Each parConexao In conexao
            If parConexao.Contains("DSN=") Then
                sb.Append(parConexao & ";")
            ElseIf parConexao.Contains("UID=") Then
                sb.Append(parConexao & ";")
            ElseIf parConexao.Contains("PWD=") Then
                sb.Append(parConexao & ";")
            ElseIf parConexao.Contains("DATABASE=") Then
                sb.Append(parConexao & ";")
            End If
        Next
        Return sb.ToString()
    End Function


    ''' <summary>
    ''' Loads into the shared _reportCustomizado rather than a local report, because its data
    ''' sources are extended and then saved.
    ''' </summary>
    Private Sub LerEstruturaCustomizada(cdModelo As Integer)
        Using con As New OdbcConnection(_stringConexao)
            con.Open()
            Using comando As New OdbcCommand("SELECT MD_MODELO_CONTRACHEQUE FROM PORTAL_CONTRACHEQUE_MODELOS WHERE CD_MODELO_CONTRACHEQUE = ?", con)
                comando.Parameters.Add("@ID", OdbcType.Int).Value = cdModelo
                Dim layout() As Byte = comando.ExecuteScalar
                Me._reportCustomizado.Load(layout)
                _lstDataSouceCustomizado = _reportCustomizado.Dictionary.DataSources
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Uses a throwaway report; only its data source list is kept, as the reference for the columns
    ''' the customized layout should have.
    ''' </summary>
    Private Sub LerEstruturaPadrao(cdModelo As Integer)
        Using con As New OdbcConnection(_stringConexao)
            con.Open()
            Using comando As New OdbcCommand("SELECT MD_MODELO_CONTRACHEQUE FROM PORTAL_CONTRACHEQUE_MODELOS WHERE CD_MODELO_CONTRACHEQUE = ?", con)
                comando.Parameters.Add("@ID", OdbcType.Int).Value = cdModelo
                Dim layout() As Byte = comando.ExecuteScalar
                Dim reportPadrao = New StiReport
                reportPadrao.Load(layout)
                _lstDataSoucePadrao = reportPadrao.Dictionary.DataSources
            End Using
        End Using
    End Sub

    Private Sub AtualizaLayoutCustomizado(cdLayoutCustomizado As Integer)
        ' Serialized before saving, so the bytes include whatever columns
        ' AtualizouCamposStimulsoft added.
        Dim layout() As Byte = Me._reportCustomizado.SaveToByteArray
        Using con As New OdbcConnection(_stringConexao)
            con.Open()
            ' The update runs in a transaction; on any exception it is rolled back and the
            ' exception is rethrown to the caller.
            Using trn As OdbcTransaction = con.BeginTransaction()
                Try
                    Using comando As New OdbcCommand("UPDATE PORTAL_CONTRACHEQUE_MODELOS SET MD_MODELO_CONTRACHEQUE =  ? WHERE CD_MODELO_CONTRACHEQUE = ?", con)
                        comando.Transaction = trn
                        comando.Parameters.AddWithValue("@layout", layout)
                        comando.Parameters.AddWithValue("@ID", cdLayoutCustomizado)
                        comando.ExecuteNonQuery()
                        trn.Commit()
                    End Using
                Catch ex As Exception
                    trn.Rollback()
                    Throw
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns True when at least one column was added. For each default data source it finds the
    ''' customized source of the same name. It then adds each default column whose name is not yet
    ''' there; default A, B, C against customized A, C adds only B.
    ''' </summary>
    Private Function AtualizouCamposStimulsoft() As Boolean
        Dim result As Boolean = False
        For Each tabelaPadrao As StiDataSource In _lstDataSoucePadrao
            ' SingleOrDefault gives Nothing when no source has that name and throws when more than
            ' one does.
            Dim tabelaCustomizada As StiDataSource = _lstDataSouceCustomizado.Items.SingleOrDefault(Function(c) c.Name = tabelaPadrao.Name)

            Dim colunasCustomizadas As StiDataColumnsCollection = If(IsNothing(tabelaCustomizada), New StiDataColumnsCollection, tabelaCustomizada.Columns)
            Dim colunasPadrao As StiDataColumnsCollection = tabelaPadrao.Columns
            For Each campoPadrao As StiDataColumn In colunasPadrao
                If Not colunasCustomizadas.Cast(Of StiDataColumn).Any(Function(colunaCustomizada) colunaCustomizada.Name = campoPadrao.Name) Then
                    colunasCustomizadas.Add(campoPadrao)
                    result = True
                End If
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' Order matters: the comparison needs both collections loaded, and every step needs the
    ''' trimmed connection string. The database is written only when a column was added.
    ''' </summary>
    Sub AtualizaCampos(cdModeloPadrao As Integer, cdModeloCustomizada As Integer)
        _stringConexao = MontaStringConexao()
        LerEstruturaPadrao(cdModeloPadrao)
        LerEstruturaCustomizada(cdModeloCustomizada)
        If AtualizouCamposStimulsoft() Then
            AtualizaLayoutCustomizado(cdModeloCustomizada)
        End If


    End Sub

End Class
