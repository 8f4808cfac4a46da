' Stand-in for Scripting.Dictionary, the Windows Script Runtime's COM dictionary, which Mono
' cannot create. CreateObject("Scripting.Dictionary") finds this class through its ProgId.
' It holds only what GenExo calls. Keys are numbers: an Integer and a Double of the same value
' are one key. Keys come back in insertion order.
Imports System.Collections.Specialized
Imports System.Runtime.InteropServices

<ProgId("Scripting.Dictionary")>
Public Class ScriptingDictionary
    Private ReadOnly entries As New OrderedDictionary()

    Public Sub Add(key As Object, item As Object)
        entries.Add(CDbl(key), item)
    End Sub

    Default Public Property Item(key As Object) As Object
        Get
            Return entries(CDbl(key))
        End Get
        Set(value As Object)
            entries(CDbl(key)) = value
        End Set
    End Property

    Public Function Exists(key As Object) As Boolean
        Return entries.Contains(CDbl(key))
    End Function

    Public Function Keys() As Object()
        Dim result(entries.Count - 1) As Object
        entries.Keys.CopyTo(result, 0)
        Return result
    End Function

    Public Sub RemoveAll()
        entries.Clear()
    End Sub
End Class
