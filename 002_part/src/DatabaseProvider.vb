''' <summary>
''' Base for the database providers: declares Exists, Create, Delete and Compact as Boolean
''' operations, and FileExists simply forwards to Exists.
''' </summary>
Public MustInherit Class DatabaseProvider

    MustOverride Function Exists() As Boolean

    MustOverride Function Create() As Boolean

    MustOverride Function Delete() As Boolean

    MustOverride Function Compact() As Boolean

    Public Function FileExists() As Boolean
        Return Exists()
    End Function

End Class
