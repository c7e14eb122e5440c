Imports System.IO
Imports VBLibrary

''' <summary>What the framework's reports, forms and data-access classes read from a container
''' besides its fields and rows: its name, loading from a recordset or from part of another
''' container, null values kept as null, saving as a data set (XML and schema).</summary>
Partial Public Class clsContainer
    Implements IDisposable

    Private ReadOnly _camposDoBanco As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>The container's name (the data source name a report knows it by).</summary>
    Public Property Name As String = ""

    ''' <summary>With True, a null value is kept as null (Value Nothing) instead of the type's default.</summary>
    Public Property AllowNullField As Boolean

    Friend Shared Function EhNulo(ByVal valor As Object) As Boolean
        Return valor Is Nothing OrElse IsDBNull(valor) OrElse TypeOf valor Is DAONull
    End Function

    ''' <summary>A copy of the rows, as a table.</summary>
    Friend Function ComoTabela() As DataTable
        Return _tabela.Copy()
    End Function

    ''' <summary>True when the field came from the database (a query or recordset), False for a
    ''' field the program added only in memory.</summary>
    Friend Function CampoDoBanco(ByVal parNome As String) As Boolean
        Return _camposDoBanco.Contains(parNome)
    End Function

    ''' <summary>FieldByName as VB6 code that names its getter calls it.</summary>
    Public Function get_FieldByName(ByVal parNome As String) As clsContainerField
        Return FieldByName(parNome)
    End Function

    ''' <summary>The field's values on every row, in order.</summary>
    Friend Function ValoresCampo(ByVal parNome As String) As IEnumerable(Of Object)
        Return _tabela.Rows.Cast(Of DataRow)().Select(Function(l) l(parNome))
    End Function

    ''' <summary>A text field of that name.</summary>
    Public Sub AddField(ByVal parNome As String)
        AddField(parNome, enuContainerDataType.ctnString)
    End Sub

    ''' <summary>Removes a field (and its values).</summary>
    Public Sub DeleteField(ByVal parNome As String)
        If Not _tabela.Columns.Contains(parNome) Then Exit Sub
        Dim ordinal = _tabela.Columns(parNome).Ordinal
        _tabela.Columns.RemoveAt(ordinal)
        _tipos.RemoveAt(ordinal)
        _camposDoBanco.Remove(parNome)
    End Sub

    ''' <summary>Adds (parAcrescentar) or puts in place of its rows the other container's rows
    ''' that meet parFiltro (a WHERE-like condition; "" for all), field by field where the names
    ''' match; the other container's fields that are missing here are added.</summary>
    Public Sub LoadFromContainer(ByVal parOrigem As clsContainer, Optional ByVal parFiltro As String = "", Optional ByVal parAcrescentar As Boolean = False)
        LoadFieldsFromContainer(parOrigem)
        If Not parAcrescentar Then DeleteAll()
        Dim linhas = If(String.IsNullOrEmpty(parFiltro), parOrigem._tabela.Rows.Cast(Of DataRow)().ToArray(), parOrigem._tabela.Select(parFiltro))
        For Each linha In linhas
            Insert()
            For Each coluna As DataColumn In parOrigem._tabela.Columns
                GravaValor(_tabela.Columns(coluna.ColumnName).Ordinal, linha(coluna))
            Next
        Next
        _indice = If(_tabela.Rows.Count > 0, 1, 0)
    End Sub

    ''' <summary>Takes the recordset's columns as fields (those not yet here).</summary>
    Public Sub LoadFieldsFromRecordset(ByVal parRecordset As DAORecordset)
        For Each coluna As DataColumn In parRecordset.Table.Columns
            If Not FieldExists(coluna.ColumnName) Then AddField(coluna.ColumnName, TipoContainer(coluna.DataType))
            _camposDoBanco.Add(coluna.ColumnName)
        Next
    End Sub

    ''' <summary>Reads the recordset's rows (from the first) into the container, with its columns
    ''' as fields; the rows held are kept with parMantemRegistros, else replaced.</summary>
    Public Sub LoadFromRecordset(ByVal parRecordset As DAORecordset, Optional ByVal parMantemRegistros As Boolean = False)
        LoadFieldsFromRecordset(parRecordset)
        If Not parMantemRegistros Then DeleteAll()
        For Each linha As DataRow In parRecordset.Table.Rows
            Insert()
            For Each coluna As DataColumn In parRecordset.Table.Columns
                GravaValor(_tabela.Columns(coluna.ColumnName).Ordinal, linha(coluna))
            Next
        Next
        _indice = If(_tabela.Rows.Count > 0, 1, 0)
    End Sub

    ''' <summary>The fields (name, type) and rows as XML text (a null kept as null); set, the
    ''' container becomes the fields and rows of the text, on its first row.</summary>
    Public Property XML As String
        Get
            Dim raiz As New XElement("Container")
            For i = 0 To _tabela.Columns.Count - 1
                raiz.Add(New XElement("Campo", New XAttribute("Nome", NomeCampo(i)), New XAttribute("Tipo", CInt(_tipos(i)))))
            Next
            For Each linha As DataRow In _tabela.Rows
                raiz.Add(New XElement("Registro", linha.ItemArray.Select(Function(v) If(IsDBNull(v), New XElement("Valor", New XAttribute("Nulo", "1")),
                    New XElement("Valor", If(TypeOf v Is Date, CDate(v).ToString("o"), Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)))))))
            Next
            Return raiz.ToString(SaveOptions.DisableFormatting)
        End Get
        Set(value As String)
            DeleteFields()
            Dim raiz = XElement.Parse(value)
            For Each campo In raiz.Elements("Campo")
                AddField(campo.Attribute("Nome").Value, CType(CInt(campo.Attribute("Tipo").Value), enuContainerDataType))
            Next
            For Each registro In raiz.Elements("Registro")
                Dim linha = _tabela.NewRow()
                Dim i = 0
                For Each v In registro.Elements("Valor")
                    Dim tipo = TipoNet(_tipos(i))
                    linha(i) = If(v.Attribute("Nulo") IsNot Nothing, DBNull.Value, If(tipo Is GetType(Object), v.Value, Convert.ChangeType(v.Value, tipo, Globalization.CultureInfo.InvariantCulture)))
                    i += 1
                Next
                _tabela.Rows.Add(linha)
            Next
            _indice = If(_tabela.Rows.Count > 0, 1, 0)
        End Set
    End Property

    ''' <summary>Writes the rows as a data set (XML).</summary>
    Public Sub SaveDataSetXML(ByVal parArquivo As String)
        Using ds = ComoDataSet()
            ds.WriteXml(parArquivo, XmlWriteMode.IgnoreSchema)
        End Using
    End Sub

    ''' <summary>Writes the data set's schema (XSD).</summary>
    Public Sub SaveDataSetXSD(ByVal parArquivo As String)
        Using ds = ComoDataSet()
            ds.WriteXmlSchema(parArquivo)
        End Using
    End Sub

    Private Function ComoDataSet() As DataSet
        Dim ds As New DataSet(If(Name <> "", Name, "Container"))
        Dim t = _tabela.Copy()
        t.TableName = If(Name <> "", Name, "Registro")
        ds.Tables.Add(t)
        Return ds
    End Function

    ''' <summary>Empties the container (fields and rows).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        DeleteFields()
        _camposDoBanco.Clear()
    End Sub
End Class

Partial Public Class clsContainerField

    ''' <summary>The field's values on all the container's rows, as text (as AsString reads them:
    ''' a null or an empty date gives ""), joined by the separator.</summary>
    Public Function Join(ByVal parSeparador As String) As String
        Return String.Join(parSeparador, _container.ValoresCampo(Name).Select(Function(v) If(clsContainer.EhNulo(v) OrElse (TypeOf v Is Date AndAlso CDate(v) = Date.MinValue), "", CStr(v))))
    End Function

    ''' <summary>True for a field the program added only in memory (not read from the database);
    ''' set, the field is marked so.</summary>
    Public Property MemoryField As Boolean
        Get
            Return Not _container.CampoDoBanco(Name)
        End Get
        Set(value As Boolean)
            _container.DefineCampoMemoria(Name, value)
        End Set
    End Property

    ''' <summary>The value as a SQL date literal ('yyyy-mm-dd hh:mm:ss'), NULL when empty.</summary>
    Public ReadOnly Property SQLDate As String
        Get
            Dim v = Value
            If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v).Trim() = "") Then Return "NULL"
            Dim d = CDate(v)
            If d = Date.MinValue Then Return "NULL"
            Return "'" & d.ToString(If(d.TimeOfDay = TimeSpan.Zero, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"), Globalization.CultureInfo.InvariantCulture) & "'"
        End Get
    End Property
End Class
