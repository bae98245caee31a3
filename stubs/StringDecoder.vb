''' <summary>
''' Stand-in for the program's hidden strings. It decodes nothing: each id stands for itself, so
''' ie(42) returns "[42]".
''' </summary>
Friend NotInheritable Class StringDecoder

   Private Sub New()
   End Sub

   Public Shared Function ie(ByVal id As Integer) As String
      Return "[" & id & "]"
   End Function
End Class
