''' <summary>
''' An empty class with no members and no state.
''' </summary>
Public NotInheritable Class EmptyMarker

End Class
