Module DictionaryExtensions

    ''' <summary>
    ''' Assigning through the indexer adds a missing key or overwrites an existing one. Without the
    ''' Extension attribute, call it as AddOrUpdate(map, key, value).
    ''' </summary>
    Sub AddOrUpdate(Of TKey, TValue)(ByVal map As IDictionary(Of TKey, TValue), ByVal key As TKey, ByVal value As TValue)
        map(key) = value
    End Sub
End Module
