''' <summary>
''' Holds an overlay's name and position plus an optional dataset class string, and reports from
''' that class string whether the overlay comes from a database source.
''' </summary>
Public Class overlayInfo
    Private _overlayName As String = Nothing
    Private _overlayPos As Integer = -1
    Private _class As String = Nothing
    Public Sub New(name As String, pos As Integer)
        _overlayName = name
        _overlayPos = pos
    End Sub

    ''' <summary>
    ''' Converting to text gives just the name, so the position and class don't appear.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _overlayName
    End Function

    Public Property name As String
        Get
            Return _overlayName
        End Get
        Set(value As String)
            _overlayName = value
        End Set
    End Property

    Public Property pos As Integer
        Get
            Return _overlayPos
        End Get
        Set(value As Integer)
            _overlayPos = value
        End Set
    End Property

    Public Property datasetClass As String
        Get
            Return _class
        End Get
        Set(value As String)
            _class = value
        End Set
    End Property

    Public ReadOnly Property isDatabase As Boolean
        Get
            ' Requires datasetClass to have been set first, since _class starts as Nothing;
            ' upper-casing makes the match case-insensitive.
            Dim classUpper As String = _class.ToUpper
            ' Matches substrings, so a class such as "MyOracleLayer" counts as a database; Or
            ' evaluates all four tests.
            If classUpper.Contains("ORACLE") Or
                classUpper.Contains("POSTGIS") Or
                classUpper.Contains("SQLSERVER") Or
                classUpper.Contains("CURSOR") Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
End Class
