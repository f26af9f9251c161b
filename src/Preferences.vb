''' <summary>
''' Declares an empty Preferences class, with no fields, members or behavior.
''' </summary>
Public Class Preferences

End Class
