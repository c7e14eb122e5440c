' Loads one row of the FONTERECURSO table, selected either by code plus year or by ID. Both
' constructors only format a WHERE clause and pass it to Inicializa. Inicializa adds that clause
' to a fixed column list, runs the query through supConsultaSQL and copies the first row into the
' fields. When no row matches or the query fails, the fields stay at their defaults, with
' cdFonteRecurso and ID at 0. Any exception is caught and handed to supTrataErro. The properties
' only read and write the fields, so changing them does not write anything back to the table.
Imports System.Text
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB

Public Class clsFonteRecurso


    ''' <summary>
    ''' Each field matches a column that Inicializa selects, and each is exposed by the property of
    ''' the same name.
    ''' </summary>
    Dim glfdtAno As Short
    Dim glfcdFonteRecurso As Integer = 0
    Dim glfdsFonteRecurso As String
    ''' <summary>
    ''' Held as a Double, so a whole-number code beyond the Integer range still fits in this field.
    ''' </summary>
    Dim glfcdConvenio As Double
    Dim glfcdFonteRecursoFENRETEC As Integer
    Dim glfcdOrigemRecurso As Short
    Dim glfcdSITTransferencia As Integer

    ''' <summary>
    ''' Stays 0 unless a matching row is loaded, so a 0 here means nothing was read.
    ''' </summary>
    Dim glfID As Integer = 0


    'Construtor
    Public Sub New(pCdFonteRecurso As Integer, pAno As Short)
        ' Both the code and the year are needed, since the WHERE clause filters on the two
        ' together.
        Inicializa(String.Format("WHERE cdFonteRecurso = {0} AND dtAno = {1}", pCdFonteRecurso, pAno))
    End Sub


    Public Sub New(pID As Integer)
        ' For example, pID 7 produces "WHERE ID = 7", which is added after the FROM line.
        Inicializa(String.Format("WHERE ID = {0}", pID))
    End Sub

    ''' <summary>
    ''' pWhere must be a complete WHERE clause, because it is added as it stands right after "FROM
    ''' FONTERECURSO".
    ''' </summary>
    Private Sub Inicializa(pWhere As String)

        Dim oRsFonteRecurso As DAORecordset

        Try
            Dim sSQL As StringBuilder
            sSQL = New StringBuilder(String.Empty)

            sSQL.AppendLine("SELECT dtAno,")
            sSQL.AppendLine("       cdFonteRecurso,")
            sSQL.AppendLine("       dsFonteRecurso,")
            sSQL.AppendLine("       cdConvenio,")
            sSQL.AppendLine("       cdFonteRecursoFENRETEC,")
            sSQL.AppendLine("       cdOrigemRecurso,")
            sSQL.AppendLine("       cdSITTransferencia,")
            sSQL.AppendLine("       ID")
            sSQL.AppendLine("  FROM FONTERECURSO")
            sSQL.AppendLine(pWhere)

            ' If the query fails, the method returns here, and the fields keep their defaults.
            If Not supConsultaSQL(sSQL.ToString, dbVazio, modSUSQL.glbDataBaseODBC, oRsFonteRecurso) Then Exit Sub

            With oRsFonteRecurso

                ' Reads only the current first row. If several rows match, the others are ignored.
                If Not .EOF Then

                    glfdtAno = CShort(.Item("dtAno").Value)
                    glfcdFonteRecurso = .Item("cdFonteRecurso").Value
                    glfdsFonteRecurso = .Item("dsFonteRecurso").Value.ToString
                    glfcdConvenio = .Item("cdConvenio").Value
                    glfcdFonteRecursoFENRETEC = .Item("cdFonteRecursoFENRETEC").Value
                    ' CShort raises an error for a value outside the Short range, and the Catch
                    ' below handles that error.
                    glfcdOrigemRecurso = CShort(.Item("cdOrigemRecurso").Value)
                    glfcdSITTransferencia = .Item("cdSITTransferencia").Value
                    glfID = .Item("ID").Value

                End If

                .Close()

            End With

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Property ID As Integer
        Get
            Return glfID
        End Get
        Set(value As Integer)
            glfID = value
        End Set
    End Property

    Public Property cdSITTransferencia() As Integer
        Get
            Return glfcdSITTransferencia
        End Get
        Set(ByVal Value As Integer)
            glfcdSITTransferencia = Value
        End Set
    End Property

    Public Property cdOrigemRecurso() As Short
        Get
            Return glfcdOrigemRecurso
        End Get
        Set(ByVal Value As Short)
            glfcdOrigemRecurso = Value
        End Set
    End Property

    Public Property cdFonteRecursoFENRETEC() As Integer
        Get
            Return glfcdFonteRecursoFENRETEC
        End Get
        Set(ByVal Value As Integer)
            glfcdFonteRecursoFENRETEC = Value
        End Set
    End Property
    Public Property cdConvenio() As Double
        Get
            Return glfcdConvenio
        End Get
        Set(ByVal Value As Double)
            glfcdConvenio = Value
        End Set
    End Property
    Public Property dsFonteRecurso() As String
        Get
            Return glfdsFonteRecurso
        End Get
        Set(ByVal Value As String)
            glfdsFonteRecurso = Value
        End Set
    End Property
    Public Property cdFonteRecurso() As Integer
        Get
            Return glfcdFonteRecurso
        End Get
        Set(ByVal Value As Integer)
            glfcdFonteRecurso = Value
        End Set
    End Property
    Public Property dtAno() As Short
        Get
            Return glfdtAno
        End Get
        Set(ByVal Value As Short)
            glfdtAno = Value
        End Set
    End Property

End Class
