' Builds objects from semicolon-separated text files. ImportParameters holds the number culture,
' the file type and the header setting, and the Importer validates them once in its constructor.
' Import reads every line of a file and hands each one to GetObjectFromLine, which fills a new T's
' public properties by column position.
Imports System.IO
Imports System.Reflection

Public Class ImportParameters
    ''' <summary>
    ''' The field defaults differ from GetDefault: a plain New ImportParameters treats the first
    ''' line as data, while GetDefault treats it as a header.
    ''' </summary>
    Public NumberFormat As Globalization.CultureInfo = Globalization.CultureInfo.GetCultureInfo("el-GR")
    Public FileType As ImportFileType = ImportFileType.Csv
    Public FirstLineContainsColumnNames As Boolean = False
    Public SameOrderProperties As Boolean = True

    ''' <summary>
    ''' Throws an ArgumentException with no message for a missing culture or an Undefined file type.
    ''' </summary>
    Sub Validate()
        If NumberFormat Is Nothing Then
            Throw New ArgumentException()
        End If

        If FileType = ImportFileType.Undefined Then
            Throw New ArgumentException()
        End If
    End Sub
    Public Shared Function GetDefault() As ImportParameters
        Return New ImportParameters With {
            .FileType = ImportFileType.Csv,
            .NumberFormat = Globalization.CultureInfo.GetCultureInfo("el-GR"),
            .FirstLineContainsColumnNames = True,
            .SameOrderProperties = True
        }
    End Function
End Class

Public Class Importer
    Dim parameters As ImportParameters

    ''' <summary>
    ''' With no parameters GetDefault is used, so the header line is skipped; invalid parameters
    ''' throw here rather than at import time.
    ''' </summary>
    Public Sub New(Optional parameters As ImportParameters = Nothing)
        If parameters Is Nothing Then
            parameters = ImportParameters.GetDefault()
        End If

        parameters.Validate()
        Me.parameters = parameters
    End Sub

    ''' <summary>
    ''' Reads the whole file at once, and ToList forces every line to be parsed before returning, so
    ''' a bad line throws from Import itself.
    ''' </summary>
    Public Function Import(Of T As New)(ByVal file As String) As IEnumerable(Of T)
        'read the lines of the file
        Dim lines As String() = IO.File.ReadAllLines(file)
        ' The first line is skipped as a header when FirstLineContainsColumnNames is set.
        Return (From l In lines.Skip(If(parameters.FirstLineContainsColumnNames, 1, 0)) Select GetObjectFromLine(Of T)(l)).ToList()
    End Function

    ''' <summary>
    ''' Column i goes to the i-th entry of GetProperties, so the result depends on the order
    ''' reflection returns the properties.
    ''' </summary>
    Public Function GetObjectFromLine(Of T As New)(ByVal line As String) As T
        'create an array of the public properties of the class type
        Dim pis As PropertyInfo() = GetType(T).GetProperties()
        'create the object
        Dim obj As New T()

        'split the line in its columns
        Dim values As String() = CType(line.Split(";"c), String())

        ' The loop stops at the shorter of the column and property counts, so extra columns and
        ' extra properties are ignored; for example, a trailing ';' gives an empty last value that
        ' is dropped.
        For i As Integer = 0 To Math.Min(values.Length, pis.Length) - 1
            Dim pi As PropertyInfo = pis(i)
            Dim value = values(i)

            ' A string column loses its first and last characters, so "Solid brick" in quotes
            ' becomes Solid brick; a value shorter than two characters makes Substring throw, and
            ' properties of other types keep their defaults.
            If pi.PropertyType Is GetType(String) Then
                value = value.ToString.Substring(1)
                value = value.ToString.Substring(0, value.ToString.Length - 1)

                pi.SetValue(obj, value)
            ElseIf pi.PropertyType Is GetType(Double) Then
                ' Doubles use the configured culture, so with el-GR the text 0,81 parses as 0.81
                ' because that culture's decimal separator is the comma.
                Dim actualValue As Double = Double.Parse(value.ToString(), parameters.NumberFormat)
                pi.SetValue(obj, actualValue)
            ElseIf pi.PropertyType Is GetType(Integer) Then
                ' Integers are parsed with the current thread culture, not with NumberFormat.
                Dim actualValue As Integer = Integer.Parse(value.ToString())
                pi.SetValue(obj, actualValue)
            End If
        Next

        Return obj
    End Function
End Class
