''' <summary>
''' Turns the program's objects into DataSet tables for the XML files of this part. An object
''' becomes a row of the table named after its class, with one column per plain property
''' (text, number, date, flag); the objects and collections it holds add rows to their own
''' tables, when they are classes of the same library. Files are written with their schema, so dates and amounts keep the invariant XML
''' Schema format and every table is there, empty or not, when a reader loads the file.
''' </summary>
Friend Module XmlTables

    ''' <summary>Objects nested deeper than this are left out.</summary>
    Private Const mintMaxDepth As Integer = 6

    Friend Sub AddObject(ByVal ds As DataSet, ByVal obj As Object)
        AddObject(ds, obj, 0, New List(Of Object))
    End Sub

    Private Sub AddObject(ByVal ds As DataSet, ByVal obj As Object, ByVal intDepth As Integer, ByVal colSeen As List(Of Object))
        If obj Is Nothing OrElse intDepth > mintMaxDepth OrElse colSeen.Exists(Function(o) o Is obj) Then Exit Sub
        colSeen.Add(obj)

        If TypeOf obj Is IEnumerable Then
            Dim typItem As Type = ItemType(obj.GetType)
            If typItem IsNot Nothing Then GetTable(ds, typItem)
            For Each objItem As Object In CType(obj, IEnumerable)
                If TypeOf objItem Is DictionaryEntry Then objItem = CType(objItem, DictionaryEntry).Value
                AddObject(ds, objItem, intDepth + 1, colSeen)
            Next
            Exit Sub
        End If

        Dim tbl As DataTable = GetTable(ds, obj.GetType)
        Dim row As DataRow = tbl.NewRow
        For Each prop As PropertyInfo In OwnProperties(obj.GetType)
            Dim objValue As Object = ReadProperty(prop, obj)
            If objValue Is Nothing Then Continue For
            If IsPlain(prop.PropertyType) Then
                If prop.PropertyType.IsEnum Then objValue = objValue.ToString
                row(prop.Name) = objValue
            ElseIf objValue.GetType.Assembly Is obj.GetType.Assembly Then
                AddObject(ds, objValue, intDepth + 1, colSeen)
            End If
        Next
        tbl.Rows.Add(row)
    End Sub

    ''' <summary>Adds one row of named values (Nothing as empty text) to the table of that name, making it when needed.</summary>
    Friend Sub AddValues(ByVal ds As DataSet, ByVal strTable As String, ByVal ParamArray aobjNamesAndValues() As Object)
        If Not ds.Tables.Contains(strTable) Then ds.Tables.Add(strTable)
        Dim tbl As DataTable = ds.Tables(strTable)
        Dim row As DataRow = tbl.NewRow
        For i As Integer = 0 To aobjNamesAndValues.Length - 2 Step 2
            Dim strName As String = CStr(aobjNamesAndValues(i))
            Dim objValue As Object = If(aobjNamesAndValues(i + 1), "")
            If Not tbl.Columns.Contains(strName) Then tbl.Columns.Add(strName, objValue.GetType)
            row(strName) = objValue
        Next
        tbl.Rows.Add(row)
    End Sub

    ''' <summary>The table of a class, with a column for each of its plain properties.</summary>
    Friend Function GetTable(ByVal ds As DataSet, ByVal typ As Type) As DataTable
        If ds.Tables.Contains(typ.Name) Then Return ds.Tables(typ.Name)
        Dim tbl As DataTable = ds.Tables.Add(typ.Name)
        For Each prop As PropertyInfo In OwnProperties(typ)
            If IsPlain(prop.PropertyType) AndAlso Not tbl.Columns.Contains(prop.Name) Then
                Dim typColumn As Type = If(Nullable.GetUnderlyingType(prop.PropertyType), prop.PropertyType)
                tbl.Columns.Add(prop.Name, If(typColumn.IsEnum, GetType(String), typColumn))
            End If
        Next
        Return tbl
    End Function

    ''' <summary>
    ''' Writes the DataSet with its schema. Dates are written as they stand, without the writer's
    ''' time zone, so the file reads back the same anywhere.
    ''' </summary>
    Friend Sub SaveXml(ByVal ds As DataSet, ByVal strFile As String)
        For Each tbl As DataTable In ds.Tables
            For Each col As DataColumn In tbl.Columns
                If col.DataType Is GetType(Date) Then col.DateTimeMode = DataSetDateTime.Unspecified
            Next
        Next
        ds.WriteXml(strFile, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Public properties declared in the object's own library, so members of its base library and
    ''' of the framework (Count, Capacity, dirty flags) stay out.
    ''' </summary>
    Private Function OwnProperties(ByVal typ As Type) As IEnumerable(Of PropertyInfo)
        Return typ.GetProperties(BindingFlags.Public Or BindingFlags.Instance).Where( _
            Function(p) p.CanRead AndAlso p.GetIndexParameters.Length = 0 AndAlso p.DeclaringType.Assembly Is typ.Assembly)
    End Function

    ''' <summary>A property whose getter fails is left out, as an unset value is.</summary>
    Private Function ReadProperty(ByVal prop As PropertyInfo, ByVal obj As Object) As Object
        Try
            Return prop.GetValue(obj, Nothing)
        Catch ex As TargetInvocationException
            Return Nothing
        End Try
    End Function

    Private Function IsPlain(ByVal typ As Type) As Boolean
        typ = If(Nullable.GetUnderlyingType(typ), typ)
        Return typ.IsPrimitive OrElse typ.IsEnum OrElse typ Is GetType(String) OrElse typ Is GetType(Decimal) OrElse typ Is GetType(Date)
    End Function

    ''' <summary>The element type of a List(Of T) or BindingList(Of T), searched up the base classes.</summary>
    Private Function ItemType(ByVal typ As Type) As Type
        Do While typ IsNot Nothing
            If typ.IsGenericType AndAlso typ.GetGenericArguments.Length = 1 Then Return typ.GetGenericArguments(0)
            typ = typ.BaseType
        Loop
        Return Nothing
    End Function

End Module
