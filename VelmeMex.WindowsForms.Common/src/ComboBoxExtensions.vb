Imports System.Runtime.CompilerServices
Imports VelmeMex.TSystem

''' <summary>
''' Each enum value becomes a ComboBoxItem that stores the value's number as Integer, not the enum
''' value itself.
''' </summary>
Public Module ComboBoxExtensions

    ''' <summary>
    ''' "Caches" an enum class by providing a delegate that retrieves a string from a value T. Example: LoadFromEnum(cmb, Function(v) v.ToString())
    ''' </summary>
    ''' <typeparam name="T">Any type implemented using enums.</typeparam>
    ''' <param name="comboBox">The combobox to load.</param>
    ''' <param name="textSelector">A delegate to retrieve a String for any value T. Example: Function(v) v.ToString()</param>
    ''' <returns>The list of enum T entries as ComboBoxItem's.</returns>
    <Extension()>
    Public Function LoadFromEnum(Of T)(comboBox As System.Windows.Forms.ComboBox, textSelector As Func(Of T, String)) As IEnumerable(Of ComboBoxItem)
        ' Clearing first means a repeated call replaces the list instead of appending to it.
        comboBox.Items.Clear()
        Dim entries = Enumeration.GetAllEnumValues(Of T)()
        ' CInt(CObj(i)) converts the boxed enum to its numeric value.
        Dim v = entries.Select(Function(i) New ComboBoxItem(textSelector(i), CInt(CObj(i)))).ToArray()
        comboBox.Items.AddRange(v)
        Return v
    End Function


    ''' <summary>
    ''' "Caches" an enum class by providing a Dictionary that associates strings with Enum entries. Example: LoadFromEnum(cmb, _texts)
    ''' </summary>
    ''' <typeparam name="T">Any enum.</typeparam>
    ''' <param name="comboBox">The combobox to load.</param>
    ''' <param name="texts">A Dictionary that associates a text with each possible enum value T. See GetEnumTextsViaResourceManager() for more info on how to create such a Dictionary smartly.</param>
    ''' <returns>The list of enum T entries as ComboBoxItem's.</returns>
    <Extension()>
    Public Function LoadFromEnum(Of T)(comboBox As System.Windows.Forms.ComboBox, texts As Dictionary(Of String, String)) As IEnumerable(Of ComboBoxItem)
        comboBox.Items.Clear()
        Dim entries = Enumeration.GetAllEnumValues(Of T)()
        Dim v = entries.Select(Function(i)
                                   ' The key is the enum type name plus the value's member name.
                                   ' For example, enum Color value Red gives "Color_Red".
                                   Dim key = $"{GetType(T).Name}_{i}"
                                   ' The dictionary must hold a key for every enum value, or the
                                   ' lookup throws KeyNotFoundException.
                                   Dim c = texts(key)
                                   Return New ComboBoxItem(c, CInt(CObj(i)))
                               End Function).ToArray()
        comboBox.Items.AddRange(v)
        Return v
    End Function


End Module
