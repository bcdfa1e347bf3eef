Imports System.IO
''' <summary>
'''   Varmap cache.  Prevents duplicate instances of a map file
'''   from being loaded and allocated in memory.  Instead, a new reference
'''   to the map cache is returned.
''' </summary>
Public Class VarmapCache
	Implements IDisposable

    Dim m_Cache As Hashtable

    Sub New()
        m_Cache = New Hashtable
    End Sub

    Sub Flush()
        FlushCache()
    End Sub


	''' <summary>
	'''   Loads a map from a specified file.  If the map file is already loaded
	'''   in memory, that map is returned.
    ''' </summary>
    ''' <param name="FileSpec">Defines the path and file name to load.</param>
    Public Function GetMap(ByVal FileSpec As String) As VarMap

        ' Keys match by exact string, so differently cased or relative paths to one file load
        ' separate maps.
        If m_Cache.ContainsKey(FileSpec) Then
            Return CType(m_Cache.Item(FileSpec), VarMap)

        Else
            Dim NewMap As New VarMap
            ' Loading before adding means a failed load caches nothing.
            NewMap.FromFile(FileSpec)
            m_Cache.Add(FileSpec, NewMap)
            Return CType(m_Cache.Item(FileSpec), VarMap)
        End If
    End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		FlushCache()
	End Sub

	''' <summary>
	'''   Flushes the varmap cache.
	''' </summary>
    Private Sub FlushCache()

        For Each Entry As DictionaryEntry In m_Cache
            Dim Map As VarMap = CType(Entry.Value, VarMap)
            ' Callers share these instances, so their maps are cleared too.
            Map.Clear()
        Next

        ' Emptied after the loop, since changing a Hashtable during enumeration throws.
        m_Cache.Clear()
    End Sub

End Class
