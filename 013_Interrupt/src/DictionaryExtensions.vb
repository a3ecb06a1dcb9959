''' <summary>
''' Adds a dictionary extension that inserts a key's value or overwrites it.
''' </summary>
Module DictionaryExtensions
    <System.Runtime.CompilerServices.Extension()>
    Public Sub AddOrUpdate(Of TKey, TValue)(ByVal map As IDictionary(Of TKey, TValue), ByVal key As TKey, ByVal value As TValue)
        map(key) = value
    End Sub
End Module
