Imports System.Reflection
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem

''' <summary>
''' PropertiesUtil class methods for working with properties
''' </summary>
Public Class PropertiesUtil

    ''' <summary>
    ''' IgnoreCase makes every name lookup case-insensitive. NonPublic lets private backing fields
    ''' such as "_&lt;Name&gt;" and "_&lt;Name&gt;Unit" be found.
    ''' </summary>
    Public Const BindingFlag As BindingFlags = BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.FlattenHierarchy

    ''' <summary>
    ''' returns PropertyInfo and Perent object from object and part
    ''' for example from obj =  reactor   part: pressure  parentObj=reactor  PropertyInfo=reactor.Pressure
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <param name="path"></param>
    ''' <param name="parentObj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertyInfoFromPath(ByVal obj As Object, ByVal path As String, ByRef parentObj As Object) As PropertyInfo
        Dim property_ As PropertyInfo = Nothing
        Dim item As Object = obj
        parentObj = item
        If path.Contains(".") Then
            Dim parts As String() = path.Split(New Char() {"."c})
            Dim allproperties(parts.Length - 1) As PropertyInfo
            Dim i As Integer = 0
            For Each part As String In parts
                ' GetProperty with IgnoreCase throws AmbiguousMatchException when two properties
                ' differ only in case; the single-name branch below takes the first match instead.
                Dim p As PropertyInfo = item.GetType.GetProperty(part, BindingFlag)
                ' A missing part or a Nothing link in the middle of the path returns Nothing
                ' instead of throwing.
                If p Is Nothing Then Return Nothing
                allproperties(i) = p
                parentObj = item
                ' The loop stops before reading the last property's value, so a Nothing value at
                ' the end of the path still returns its PropertyInfo. For "Inlet.Pressure",
                ' parentObj ends as obj.Inlet and the result is Inlet's Pressure property.
                If i = parts.Length - 1 Then
                    Exit For
                End If
                item = p.GetValue(parentObj, Nothing)
                If item Is Nothing Then Return Nothing
                i += 1
            Next
            If allproperties.Length > 1 Then
                property_ = allproperties(allproperties.Length - 1)
            End If
        Else
            Dim o = parentObj
            property_ = (From p In o.GetType.GetProperties(BindingFlag) Where p.Name.ToLowerInvariant = path.ToLowerInvariant).FirstOrDefault
        End If
        Return property_
    End Function

    ''' <summary>
    ''' returns property value by path like FirstPartClassClass.SecondPartClass.Value object obj
    ''' obj is FirstPartClassClass object
    ''' and Value is property of SecondPartClass class that is property of FirstPartClassClass classes
    ''' </summary>
    ''' <param name="path">Representst property path or field path</param>
    ''' <param name="obj">Object to get property lastpart value from path</param>
    ''' <param name="AllowNothingReturn">doesn't raise exception if returns empty value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2208:InstantiateArgumentExceptionsCorrectly")>
    Public Shared Function GetPropertyValue(ByVal path As String, ByVal obj As Object, Optional ByVal AllowNothingReturn As Boolean = True) As Object
        Dim pathParts() As String = path.Split(New [Char]() {"."c})
        For i As Integer = 0 To pathParts.Length - 1
            ' The name is matched case-insensitively, and the first match is taken when several
            ' properties differ only in case.
            Dim p = (From h In obj.GetType().GetProperties(BindingFlag) Where h.Name.ToLowerInvariant = pathParts(i).ToLowerInvariant).FirstOrDefault
            If p Is Nothing Then Throw New Exception(String.Format("Property: {0} not found in  path: {1} for object: {2}", pathParts(i), path, obj.GetType.Name))
            Dim owner As Object = obj
            obj = p.GetValue(obj, Nothing)
            If obj Is Nothing Then
                ' A Nothing value at any part of the path is returned when AllowNothingReturn is
                ' True; otherwise an exception is thrown.
                If Not AllowNothingReturn Then
                    Throw New Exception(String.Format("Object: {0} for property: {1} in  path: {2} is nothing", owner.GetType().Name, pathParts(i), path))
                End If
                Return Nothing
            End If
        Next
        Return obj
    End Function

    ''' <summary>
    ''' return field value wotth supporting of path , field or or property
    ''' </summary>
    ''' <param name="path"></param>
    ''' <param name="obj"></param>
    ''' <param name="AllowNothingReturn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetFieldValue(ByVal path As String, ByVal obj As Object, Optional ByVal AllowNothingReturn As Boolean = True) As Object
        Dim pathParts() As String = path.Split(New [Char]() {"."c})
        For i As Integer = 0 To pathParts.Length - 1
            Dim p As PropertyInfo
            Dim f As FieldInfo
            Dim owner As Object = obj
            ' Every part except the last is read as a property; the last part is read as a field.
            If pathParts.Length = 1 OrElse i = pathParts.Length - 1 Then
                f = obj.GetType.GetField(pathParts(i), BindingFlag)
                If f Is Nothing Then Throw New Exception(String.Format("Field: {0} not found in  path: {1} for object: {2}", pathParts(i), path, obj.GetType.Name))
                obj = f.GetValue(obj)
            Else
                p = obj.GetType.GetProperty(pathParts(i), BindingFlag)
                If p Is Nothing Then Throw New Exception(String.Format("Property: {0} not found in  path: {1} for object: {2}", pathParts(i), path, obj.GetType.Name))
                obj = p.GetValue(obj, Nothing)
            End If
            If obj Is Nothing Then
                If Not AllowNothingReturn Then
                    Throw New Exception(String.Format("Object: {0} for property: {1} in  path: {2} is nothing", owner.GetType().Name, pathParts(i), path))
                End If
                Return Nothing
            End If
        Next
        Return obj
    End Function

    ''' <summary>
    ''' method for getting formatted string value for property in path
    ''' it uses getpropertyshemainfo and propertyinfo properties or fields to get unit and value
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <param name="path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FormatedValue(ByVal obj As Object, ByVal path As String) As String
        ' AllowNothingReturn defaults to True here, so a Nothing value returns "" instead of
        ' throwing.
        Dim value As Object = GetPropertyValue(path, obj)
        If value Is Nothing Then Return ""
        Dim sch As SchemaInfo = GetPropertySchemaInfo(obj, path)
        If sch Is Nothing Then Return value.ToString
        ' formatedValue is the function's implicit return variable.
        formatedValue = ""
        Dim pi As PropertyInfo = Nothing
        Try
            ' obj is also passed as the ByRef parent, so after this call it holds the owner of the
            ' last property rather than the object passed in.
            pi = GetPropertyInfoFromPath(obj, path, obj)
        Catch ex As Exception
            Return value.ToString
        End Try

        If IsNumeric(value) Then
            If sch.DisplayZeroValues Then
                If pi.PropertyType Is GetType(Double) OrElse pi.PropertyType Is GetType(Single) Then
                    ' Double and Single use the schema's format string; for example 3.14159 with
                    ' "0.00" gives "3.14".
                    formatedValue = CDbl(value).ToString(sch.Format)
                Else
                    formatedValue = value.ToString
                End If
            Else
                Dim nf As New NumberFormatProvider("", NumberFormatProvider.ReplaceOptions.None)
                formatedValue = nf.Format(sch.Format, value)
            End If
        Else
            formatedValue = value.ToString
        End If
        Return formatedValue
    End Function

    Public Shared Function IsSystemType(type As Type) As Boolean
        'only properties types valueType as any Enumerations and string
        If (type.IsValueType Or type Is GetType(String)) Then
            Return True
        End If
        Return False
    End Function


    Public Shared Function HasParametlessConstructor(atype As Type) As Boolean

        Dim cinfo As ConstructorInfo
        ' Only a public parameterless constructor counts here.
        cinfo = atype.GetConstructor(Type.EmptyTypes)
        Return Not (cinfo Is Nothing)

    End Function


    ''' <summary>
    ''' base method for gettin value unit and format by path on property
    ''' this method use file naming to get unit height value and format by path on property
    ''' also it use _property+UnitName or _FormatProore standard way using for properties from baseClass
    ''' </summary>
    ''' <param name="obj">object that holds property</param>
    ''' <param name="path">path to property with . delimeter</param>
    ''' <param name="unit">ref ot unit</param>
    ''' <param name="format">ref tot format tring</param>
    ''' <returns>value Of it</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertyValue(ByVal obj As Object, ByVal path As String, Optional ByRef unit As Integer = -1, Optional ByRef format As String = "") As Object
        ' unit stays -1 and format stays "" when no unit or format source is found.
        Dim Parent As Object = Nothing
        Dim prop As String = ""
        If path.Contains(".") Then
            Dim pathTo = path.Substring(0, path.LastIndexOf("."))
            prop = path.Replace(pathTo & ".", "")
            ' AllowNothingReturn is False, so a Nothing parent throws here with the path in the
            ' message. For "A.B.C", the parent is obj.A.B and prop is "C".
            Parent = GetPropertyValue(pathTo, obj, False)
        Else
            prop = path
            Parent = obj
        End If

        ' A backing field "_<Name>" is preferred. Only when it is absent are "_<Name>Schema"
        ' (field, then property) and "_<Name>Unit" consulted.
        Dim f As FieldInfo = Parent.GetType.GetField(String.Format("_{0}", prop), BindingFlag)

        If f IsNot Nothing Then
            If GetType(IHasUnit).IsAssignableFrom(f.FieldType) Then
                Dim iHU = DirectCast(f.GetValue(Parent), IHasUnit)
                unit = iHU.ViewUnit
            End If

            If GetType(IHasSchemaInfo).IsAssignableFrom(f.FieldType) Then
                Dim iHS = DirectCast(f.GetValue(Parent), IHasSchemaInfo)
                format = iHS.SchemaInfo.Format
            End If
        Else
            f = Parent.GetType.GetField(String.Format("_{0}Schema", prop), BindingFlag)
            If f IsNot Nothing AndAlso f.FieldType Is GetType(SchemaInfo) Then
                format = DirectCast(f.GetValue(Parent), SchemaInfo).Format

            Else
                Dim p = Parent.GetType.GetProperty(String.Format("_{0}Schema", prop), BindingFlag)
                If p IsNot Nothing AndAlso p.PropertyType Is GetType(SchemaInfo) Then
                    format = DirectCast(p.GetValue(Parent, Nothing), SchemaInfo).Format
                End If
            End If
            f = Parent.GetType.GetField(String.Format("_{0}Unit", prop), BindingFlag)

            If f IsNot Nothing AndAlso GetType(Integer).IsAssignableFrom(f.FieldType) Then
                unit = CInt(f.GetValue(Parent))
            End If
        End If

        Dim pi As PropertyInfo = Parent.GetType.GetProperty(prop, BindingFlag)

        ' The value is always read through the property itself, never from the backing field.
        If pi Is Nothing Then Throw New Exception(String.Format("Property: {0} not found in: {1}", path, obj.GetType.Name))

        Return pi.GetValue(Parent, Nothing)

    End Function

    ''' <summary>
    ''' return schemaino by for property from path for objoct , checks instanceschemalinfo object method , fields for _propertyschema and propertyschema field and property 
    ''' and also for unitscaheme from unit propertyinfo or field
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <param name="path"></param>
    ''' <param name="AllowNothingReturn">if true then no exception on slash objects in path , returns Nothing instead</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertySchemaInfo(ByVal obj As Object, ByVal path As String, Optional ByRef currentUnit As Integer = -1, Optional AllowNothingReturn As Boolean = False) As SchemaInfo
        Dim sch As SchemaInfo = Nothing
        Dim perentObject As Object = Nothing
        Dim mprop As PropertyInfo = Nothing
        Try
            mprop = GetPropertyInfoFromPath(obj, path, perentObject)
        Catch ex As Exception
            ' Only exceptions from path resolution are governed by AllowNothingReturn; a missing
            ' part already yields Nothing without an exception.
            If AllowNothingReturn Then Return Nothing Else Throw ex
        End Try
        ' A schema the root object supplies for the full path takes priority over anything found
        ' through backing fields on the parent.
        Dim OiHIS = TryCast(obj, IHasInstanceSchemaInfos)
        If OiHIS IsNot Nothing Then
            Dim s As SchemaInfo = OiHIS.GetInstanceSchemaInfo(path)
            If s IsNot Nothing Then
                Return s
            End If
        End If
        ' An unresolved path leaves mprop Nothing, and the result is Nothing with currentUnit
        ' unchanged.
        If mprop IsNot Nothing AndAlso perentObject IsNot Nothing Then
            Dim f As FieldInfo = perentObject.GetType.GetField(String.Format("_{0}", mprop.Name), BindingFlag)

            If f IsNot Nothing Then

                If GetType(IHasUnit).IsAssignableFrom(f.FieldType) Then
                    currentUnit = CType(f.GetValue(perentObject), IHasUnit).ViewUnit
                End If

                If GetType(IHasSchemaInfo).IsAssignableFrom(f.FieldType) Then
                    sch = CType(f.GetValue(perentObject), IHasSchemaInfo).SchemaInfo
                End If
            Else
                f = perentObject.GetType.GetField(String.Format("_{0}Schema", mprop.Name), BindingFlag)
                If f IsNot Nothing AndAlso GetType(SchemaInfo).IsAssignableFrom(f.FieldType) Then
                    sch = DirectCast(f.GetValue(perentObject), SchemaInfo)
                Else
                    Dim sp As PropertyInfo = perentObject.GetType.GetProperty(String.Format("_{0}Schema", mprop.Name), BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.FlattenHierarchy)

                    If sp IsNot Nothing AndAlso sp.PropertyType Is GetType(SchemaInfo) Then
                        sch = DirectCast(sp.GetValue(perentObject, Nothing), SchemaInfo)
                    End If
                End If
            End If
            ' The _<Name>Unit field is used only when the backing field gave no unit, so -1 here
            ' means nothing has been found yet.
            If currentUnit = -1 Then
                f = perentObject.GetType.GetField(String.Format("_{0}Unit", mprop.Name), BindingFlag)

                If f IsNot Nothing AndAlso GetType(Integer).IsAssignableFrom(f.FieldType) Then
                    currentUnit = CInt(f.GetValue(perentObject))
                End If
            End If
        End If
        Return sch
    End Function

    ''' <summary>
    ''' return unit for property this method is almost a copy of method in form that implements IcontrolValue by opened structure propertyInfo
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <param name="path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertyUnit(ByVal obj As Object, ByVal path As String) As Integer
        Dim unit As Integer = -1
        Dim perentObject As Object = Nothing
        Dim mprop As PropertyInfo = GetPropertyInfoFromPath(obj, path, perentObject)

        If mprop IsNot Nothing AndAlso perentObject IsNot Nothing Then
            Dim f As FieldInfo = perentObject.GetType.GetField(String.Format("_{0}", mprop.Name), BindingFlag)

            ' A backing field that implements IHasUnit wins; otherwise an Integer "_<Name>Unit"
            ' field is used. The result is -1 when neither is present.
            If f IsNot Nothing AndAlso GetType(IHasUnit).IsAssignableFrom(f.FieldType) Then
                unit = CType(f.GetValue(perentObject), IHasUnit).ViewUnit
            Else
                f = perentObject.GetType.GetField(String.Format("_{0}Unit", mprop.Name), BindingFlag)
                If f IsNot Nothing AndAlso GetType(Integer).IsAssignableFrom(f.FieldType) Then
                    unit = CInt(f.GetValue(perentObject))
                End If
            End If
        End If
        Return unit
    End Function

    ''' <summary>
    ''' return prperty default value as  for properties in BaseClass
    ''' </summary>
    ''' <param name="obj">Property object</param>
    ''' <param name="sProperty">Name of the property</param>
    ''' <returns>default value of property</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertyDefaultValue(ByVal obj As Object, ByVal sProperty As String) As Object
        Dim DefVal As Object = Nothing
        ' AllowNothingReturn is left False, so path errors propagate; a path without schema
        ' metadata returns Nothing.
        Dim sch As SchemaInfo = GetPropertySchemaInfo(obj, sProperty)

        If sch IsNot Nothing Then
            DefVal = sch.DefaultValue
        End If
        Return DefVal
    End Function

End Class
