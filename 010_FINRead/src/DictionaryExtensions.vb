Imports System.Runtime.CompilerServices

Module DictionaryExtensions

    ''' <summary>
    ''' Assigning through the indexer adds a missing key or overwrites an existing one. With the
    ''' Extension attribute, call it as map.AddOrUpdate(key, value) or AddOrUpdate(map, key, value).
    ''' </summary>
    <Extension()>
    Sub AddOrUpdate(Of TKey, TValue)(ByVal map As IDictionary(Of TKey, TValue), ByVal key As TKey, ByVal value As TValue)
        map(key) = value
    End Sub
End Module
