' Keeps the layout settings of one report in shared fields and exposes them through read-only
' properties. PreecheConfiguracaoRelatorio reads the ConfiguracaoRelatorio row for a report code
' and overwrites the fields, and the properties only return what the last successful load stored.
' Because every field is Shared, there is one configuration per process. A caller must therefore
' load the report it is about to print before reading the properties, or it gets the previous
' report's values or the initial zeros and empty strings.
Imports VBLibrary
Imports SULibrary
Public Class ConfiguracaoRelatorio
    ''' <summary>
    ''' It has no initializer, so it reads as 0 until a load assigns it.
    ''' </summary>
    Private Shared glfidSitemaEntrada As Short
    Private Shared glfnrLinhasSalto As Short = 0
    Private Shared glfdsComentario1 As String = ""
    Private Shared glfdsComentario2 As String = ""
    Private Shared glfdsComentario3 As String = ""
    Private Shared glfcdItemIformadoParametro1 As String = ""
    Private Shared glfcdItemIformadoParametro2 As String = ""
    Private Shared glfcdItemIformadoParametro3 As String = ""
    Private Shared glfcdItemIformadoParametro4 As String = ""
    Private Shared glfcdItemIformadoParametro5 As String = ""
    Private Shared glfcdItemIformadoParametro6 As String = ""
    Private Shared glfnrLinhasMargemSuperior As Short = 0
    Private Shared glfnrEspacosMargemEsquerda As Short = 0

    ''' <summary>
    ''' Returns the constant "N" whatever is loaded; no column feeds it.
    ''' </summary>
    Public Shared ReadOnly Property ImprimeRodape() As String
        Get
            Return "N"
        End Get
    End Property

    Public Shared ReadOnly Property NumeroLinhasSalto() As Short
        Get
            Return glfnrLinhasSalto
        End Get
    End Property

    Public Shared ReadOnly Property Comentario1() As String
        Get
            Return glfdsComentario1
        End Get
    End Property

    Public Shared ReadOnly Property Comentario2() As String
        Get
            Return glfdsComentario2
        End Get
    End Property

    Public Shared ReadOnly Property Comentario3() As String
        Get
            Return glfdsComentario3
        End Get
    End Property

    Public Shared ReadOnly Property CodigoItemInformadoParametro1() As String
        Get
            Return glfcdItemIformadoParametro1
        End Get
    End Property

    Public Shared ReadOnly Property CodigoItemInformadoParametro2() As String
        Get
            Return glfcdItemIformadoParametro2
        End Get
    End Property

    Public Shared ReadOnly Property CodigoItemInformadoParametro3() As String
        Get
            Return glfcdItemIformadoParametro3
        End Get
    End Property

    Public Shared ReadOnly Property CodigoItemInformadoParametro4() As String
        Get
            Return glfcdItemIformadoParametro4
        End Get
    End Property

    Public Shared ReadOnly Property CodigoItemInformadoParametro5() As String
        Get
            Return glfcdItemIformadoParametro5
        End Get
    End Property

    ''' <summary>
    ''' A blank or whitespace-only value is reported as "1", and so is the initial empty string
    ''' before any load. Any other value is returned as stored.
    ''' </summary>
    Public Shared ReadOnly Property CodigoItemInformadoParametro6() As String
        Get
            If String.IsNullOrWhiteSpace(glfcdItemIformadoParametro6) Then
                Return "1"
            End If
            Return glfcdItemIformadoParametro6
        End Get
    End Property

    Public Shared ReadOnly Property NumeroLinhasMargemSuperior() As Short
        Get
            Return glfnrLinhasMargemSuperior
        End Get
    End Property

    Public Shared ReadOnly Property EspacosMargemEsquerda() As Short
        Get
            Return glfnrEspacosMargemEsquerda
        End Get
    End Property

    Public Shared ReadOnly Property IdSistemaEntrada() As Short
        Get
            Return glfidSitemaEntrada
        End Get
    End Property

    ''' <summary>
    ''' When the query helper reports failure or returns no row, the method exits and the shared
    ''' fields keep whatever they held before. Callers therefore cannot tell a missing row from a
    ''' loaded one.
    ''' </summary>
    Public Shared Sub PreecheConfiguracaoRelatorio(parcdRelatorio As String, parDataBase As DAODatabase)
        Dim lfWhereClause As AutoStringBuilder
        lfWhereClause = ""

        Dim getConfiguracaoRelatorio As DAORecordset
        If supConsultaSQL("SELECT * FROM ConfiguracaoRelatorio" & " WHERE cdRelatorio = " & parcdRelatorio, 0, parDataBase, getConfiguracaoRelatorio) = False Then Exit Sub
        If getConfiguracaoRelatorio.EOF Then Exit Sub

        ' Only the first row is read. Text columns go through Value.ToString, which turns a
        ' database null into an empty string, while numeric columns are assigned straight to the
        ' Short fields.
        glfnrLinhasSalto = getConfiguracaoRelatorio("nrLinhasSalto").Value
        glfdsComentario1 = getConfiguracaoRelatorio("dsComentario1").Value.ToString
        glfdsComentario2 = getConfiguracaoRelatorio("dsComentario2").Value.ToString
        glfdsComentario3 = getConfiguracaoRelatorio("dsComentario3").Value.ToString
        glfcdItemIformadoParametro1 = getConfiguracaoRelatorio("cdItemInformadoParametro1").Value.ToString
        glfcdItemIformadoParametro2 = getConfiguracaoRelatorio("cdItemInformadoParametro2").Value.ToString
        glfcdItemIformadoParametro3 = getConfiguracaoRelatorio("cdItemInformadoParametro3").Value.ToString
        glfcdItemIformadoParametro4 = getConfiguracaoRelatorio("cdItemInformadoParametro4").Value.ToString
        glfcdItemIformadoParametro5 = getConfiguracaoRelatorio("cdItemInformadoParametro5").Value.ToString
        glfcdItemIformadoParametro6 = getConfiguracaoRelatorio("cdItemInformadoParametro6").Value.ToString
        glfnrLinhasMargemSuperior = getConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
        glfnrEspacosMargemEsquerda = getConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
        glfidSitemaEntrada = getConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value

        getConfiguracaoRelatorio.Close()

    End Sub

End Class
