''' <summary>
''' Holds one user's profile as plain string fields: the raw answer string, the chosen primary and
''' secondary values, market, language and other personal attributes.
''' </summary>
Public Class OptimizerProfile
    Public ProfileID As String
    Public CustomerID As String
    Public Answers As String
    Public Note As String
    Public Primary As String
    Public Secondary As String
    Public Market As String
    Public Language As String
    Public Age As String
    Public Gender As String
    Public SkinType As String
    Public Climate As String
    Public Shave As String
    Public Wrinkle As String
    Public UsageLevel As String
End Class
