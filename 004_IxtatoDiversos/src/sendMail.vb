''' <summary>
''' Declares an assembly-scoped class that has no members.
''' </summary>
Friend Class sendMail

End Class
