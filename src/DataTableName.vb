''' <summary>
''' Pairs an integer count (Eventi) with a text label (Difetto); the constructor sets both at once,
''' and each property can later be read or replaced on its own.
''' </summary>
Public Class DataTableName
    Private _Eventi As Integer
    Public Property Eventi As Integer
        Get
            Return _Eventi
        End Get
        Set(ByVal value As Integer)
            _Eventi = value
        End Set
    End Property

    Private _Difetto As String
    Public Property Difetto As String
        Get
            Return _Difetto
        End Get
        Set(ByVal value As String)
            _Difetto = value
        End Set
    End Property

    ''' <summary>
    ''' Stores both arguments as given, with no checks, so Difetto may be Nothing and Eventi may be
    ''' zero or negative.
    ''' </summary>
    Public Sub New(ByVal Eventi As Integer, ByVal Difetto As String)
        _Eventi = Eventi
        _Difetto = Difetto
    End Sub
End Class
