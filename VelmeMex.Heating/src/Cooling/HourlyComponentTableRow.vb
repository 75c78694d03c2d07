' Holds one row of an hourly cooling table. The row has identifying columns (month, component key,
' names, symbol, unit) and 24 hour columns, H01 to H24, which hold already-formatted text. The
' full constructor fills the identifiers and then uses reflection to write each hourly value into
' its matching property, while the parameterless constructor leaves every property empty.
' GetOrderedPropertyNames gives the fixed column order Month, Key, H01 to H24.
Namespace Cooling
Public Class HourlyComponentTableRow

  Public Property Month As Integer
  Public Property Key As Component.Key
  Public Property Name As String
  Public Property GroupName As String
  Public Property Symbol As String
  Public Property Unit As String

  Public Property H01 As String
  Public Property H02 As String
  Public Property H03 As String
  Public Property H04 As String
  Public Property H05 As String
  Public Property H06 As String
  Public Property H07 As String
  Public Property H08 As String
  Public Property H09 As String
  Public Property H10 As String
  Public Property H11 As String
  Public Property H12 As String
  Public Property H13 As String
  Public Property H14 As String
  Public Property H15 As String
  Public Property H16 As String
  Public Property H17 As String
  Public Property H18 As String
  Public Property H19 As String
  Public Property H20 As String
  Public Property H21 As String
  Public Property H22 As String
  Public Property H23 As String
  Public Property H24 As String

  Public Sub New()
  End Sub

  Public Sub New(month As Integer, key As Component.Key, groupName As String, name As String,
                 symbol As String, unit As String, hourlyValues As IEnumerable(Of Double), numberOfDecimals As Integer)
    Me.Month = month
    Me.Key = key
    Me.GroupName = groupName
    Me.Name = name
    Me.Symbol = symbol
    Me.Unit = unit

    SetValues(hourlyValues, numberOfDecimals)
  End Sub

  ''' <summary>
  ''' Reflection maps hour i to the property "H" plus two digits, so i = 7 writes hourlyValues(6)
  ''' into H07. With numberOfDecimals = 2 the format is "N2", and the current culture supplies the
  ''' separators, so 1234.567 becomes "1,234.57" under English settings. The sequence needs 24
  ''' values, with element 0 going to H01.
  ''' </summary>
  Private Sub SetValues(hourlyValues As IEnumerable(Of Double), numberOfDecimals As Integer)
    Enumerable.Range(start:=1, count:=24).ToList _
      .ForEach(Sub(i)
                 Dim propertyName As String = String.Concat("H", i.ToString.PadLeft(2, "0"c))
                 GetType(HourlyComponentTableRow).GetProperty(propertyName).
                   SetValue(Me, hourlyValues(i - 1).ToString(String.Format("N{0}", numberOfDecimals)))
               End Sub)
  End Sub

  ''' <summary>
  ''' Returns 26 names: Month, Key, then H01 to H24, leaving out Name, GroupName, Symbol and Unit.
  ''' The names are built as one comma-joined string and split back, so no name may contain a comma;
  ''' the one-character sep string becomes the split character.
  ''' </summary>
  Public Shared Function GetOrderedPropertyNames() As String()
    Dim sep As String = ","
    Dim tableNames As String =
      String.Join(sep, Enumerable.Range(start:=1, count:=24).Select(Function(i) "H" + i.ToString.PadLeft(2, "0"c)))
    Dim orderString As String = String.Format("Month,Key,{0}", tableNames)
    Return orderString.Split(New Char() {sep})
  End Function

End Class
End Namespace
