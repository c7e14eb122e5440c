' Coordinates the attachments form. It reads and writes the check mark of the current record in
' the form's glfAnexos container, walks that container record by record, and reloads the documents
' grid while keeping which documents were checked and which row was selected. DocumentoMarcado and
' GetNomeArquivoCorrente act on whichever record is current, so PercorrerAnexos positions the
' cursor before its callback uses them. Digital-document actions are wrapped so a transmission
' failure becomes an interruption message naming the operation and the file.
Imports VBLibrary
Imports SULibrary
Imports LC.Comum
Imports SUControls
Imports [AS].Comum
Imports LC.Resources
Imports StringResource = SUControls.My.Resources.ControlResourceManager
Imports MsgResource = [AS].Comum.My.Resources.AppResourceManager
Imports ResourceLC = LC.Resources.ResourcesLC

''' <summary>
''' Controller da tela de Anexos de Licitação. 
''' </summary>
''' <remarks>Segue o padrão MVC</remarks>
Public Class clsAnexosLCController

    Dim form As frmAnexosLC

    Public Sub New(form As frmAnexosLC)
        Me.form = form
    End Sub

    Private ReadOnly Property Anexos As clsContainer
        Get
            Return form.glfAnexos
        End Get
    End Property

    ''' <summary>
    ''' Compares the ASSINALADO column of the current record with DocumentoChecked. Setting it
    ''' writes DocumentoChecked or DocumentoUnchecked.
    ''' </summary>
    Public Property DocumentoMarcado As Boolean
        Get
            Return Anexos.FieldByName("ASSINALADO").AsInteger = DocumentoChecked
        End Get
        Set(value As Boolean)
            Anexos.FieldByName("ASSINALADO").AsInteger = If(value, DocumentoChecked, DocumentoUnchecked)
        End Set
    End Property

    Public Function GetNomeArquivoCorrente() As String
        Return Anexos.FieldByName("NM_ARQUIVO").AsString
    End Function

    ''' <summary>
    ''' Moves to the first record and invokes proc once per record until EOF. An empty container
    ''' returns without calling proc. The cursor is left at EOF afterwards.
    ''' </summary>
    Public Sub PercorrerAnexos(proc As System.Action)
        If Anexos.Count = 0 Then
            Exit Sub
        End If

        Anexos.MoveFirst()
        While Not Anexos.EOF
            proc.Invoke()
            Anexos.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Collects the PKID_Documento of every checked record. Duplicates are kept if the container
    ''' repeats an id.
    ''' </summary>
    Private Function ObterListaMarcados() As List(Of Integer)

        Dim lista As New List(Of Integer)

        PercorrerAnexos(
            Sub()
                If DocumentoMarcado Then
                    lista.Add(Anexos.FieldByName("PKID_Documento").AsInteger)
                End If
            End Sub
        )

        Return lista

    End Function

    Public Sub RecarregarGridMantendoMarcacao()

        Dim grid As SUGrid

        Select Case DirectCast(form.tabPrincipal, VB6SSTab).Tab
            Case frmAnexosLC.enuTab.INCLUSAO
                grid = form.trgDocumentos
            Case frmAnexosLC.enuTab.CONSULTA
                grid = form.trgConsulta
            Case Else
                Throw New Exception("Tab não suportado")

        End Select

        ' The row index and the checked ids are captured before the reload, so they can be
        ' reapplied to the rebuilt data.
        Dim indiceLinha = grid.RowIndex
        Dim listaMarcados = ObterListaMarcados()

        form.subCarregaGridDocumentos()

        PercorrerAnexos(
            Sub()
                ' Marks are reapplied by PKID_Documento rather than by position, so they follow
                ' each document even if the reload changes row order. Every record is also
                ' explicitly unchecked unless its id was in the list.
                DocumentoMarcado = listaMarcados.Contains(Anexos.FieldByName("PKID_Documento").AsInteger)
            End Sub
        )

        grid.Refresh()

        ' The old row is restored only when its index does not exceed the reloaded grid's row
        ' count. Otherwise the grid keeps the row the reload left selected.
        If indiceLinha <= grid.Rows Then
            grid.RowIndex = indiceLinha
        End If

    End Sub

    ''' <summary>
    ''' Runs proc and turns a clsDocumentoDigital.TransmissaoException into an interruption message
    ''' that shows the failed operation, the given file name and the exception text. Other
    ''' exceptions pass through unchanged.
    ''' </summary>
    Public Sub EventoDocumentoDigital(arquivo As String, proc As Action)

        Try
            proc.Invoke()

        Catch e As clsDocumentoDigital.TransmissaoException
            modTrataErrosCompat.LancaMsgInterrupcao("Erro na transmissão do comando." & Environment.NewLine &
                                              "Operação: " & e.Operacao & Environment.NewLine &
                                              "Arquivo: " & arquivo & Environment.NewLine & Environment.NewLine &
                                              e.Message)

        End Try

    End Sub

End Class
