''' <summary>
''' Event data for a boolean cell change. Row and Column can be reassigned after construction, but
''' BoolValue is fixed.
''' </summary>
Public Class BoolValueChangedEventArgs
    Inherits System.EventArgs
    Private columnVal As Integer
    Private rowVal As Integer
    Private boolVal As Boolean

    ''' <summary>
    ''' Arguments come row first, then column.
    ''' </summary>
    Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal val As Boolean)
        rowVal = row
        columnVal = col
        boolVal = val
    End Sub

    Public Property Column() As Integer
        Get
            Return columnVal
        End Get
        Set(ByVal Value As Integer)
            columnVal = Value
        End Set
    End Property

    Public Property Row() As Integer
        Get
            Return rowVal
        End Get
        Set(ByVal Value As Integer)
            rowVal = Value
        End Set
    End Property

    Public ReadOnly Property BoolValue() As Boolean
        Get
            Return boolVal
        End Get
    End Property
End Class
