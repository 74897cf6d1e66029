''' <summary>
''' The rules that fit one song. NextRule walks them in the chosen Order and starts a new
''' round after the last one; it gives Nothing only when the list is empty.
''' </summary>
Public Class RuleList
    Private ReadOnly _list As New List(Of Rule)
    ''' <summary>
    ''' The order of the current round, copied from _list; Nothing makes NextRule build a fresh
    ''' round, which Add and the Order setter force.
    ''' </summary>
    Private _sequence As List(Of Rule) = Nothing
    ''' <summary>
    ''' Position in _sequence of the rule NextRule hands out next.
    ''' </summary>
    Private _next As Integer = 0
    Private _order As RuleListOrder = RuleListOrder.None
    ''' <summary>
    ''' Shared by every list, so the shuffle locks it.
    ''' </summary>
    Private Shared ReadOnly _random As New Random

    Public ReadOnly Property Count() As Integer
        Get
            Return _list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Rule
        Get
            Return _list(index)
        End Get
    End Property

    Public Sub Add(ByVal r As Rule)
        _list.Add(r)
        _sequence = Nothing
    End Sub

    Public Function IndexOf(ByVal r As Rule) As Integer
        Return _list.IndexOf(r)
    End Function

    Public Sub Remove(ByVal index As Integer)
        Dim r As Rule = _list(index)
        _list.RemoveAt(index)
        If _sequence IsNot Nothing Then
            ' The rule also leaves the current round, and removing a rule already handed out
            ' shifts _next back. For example, with round A B C and C next (_next 2), removing A
            ' leaves B C with _next 1, so C is still next.
            Dim iAt As Integer = _sequence.IndexOf(r)
            If iAt >= 0 Then
                _sequence.RemoveAt(iAt)
                If iAt < _next Then _next -= 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting the order starts the walk again from the first rule.
    ''' </summary>
    Public Property Order() As RuleListOrder
        Get
            Return _order
        End Get
        Set(ByVal value As RuleListOrder)
            _order = value
            _sequence = Nothing
        End Set
    End Property

    Public ReadOnly Property NextRule() As Rule
        Get
            If _list.Count = 0 Then Return Nothing
            ' A finished round is dropped so a new one starts, reshuffled for RandomUnique.
            If _sequence IsNot Nothing AndAlso _next >= _sequence.Count Then _sequence = Nothing
            If _sequence Is Nothing Then
                _sequence = New List(Of Rule)(_list)
                _next = 0
                Select Case _order
                    Case RuleListOrder.RandomUnique
                        SyncLock _random
                            ' Fisher–Yates shuffle: every rule comes once per round in random
                            ' order.
                            For i As Integer = _sequence.Count - 1 To 1 Step -1
                                Dim j As Integer = _random.Next(i + 1)
                                Dim t As Rule = _sequence(i)
                                _sequence(i) = _sequence(j)
                                _sequence(j) = t
                            Next
                        End SyncLock
                    Case RuleListOrder.SortOrder
                        ' Sorted by file path ignoring case; None keeps the order of Add.
                        _sequence = _sequence.OrderBy(Function(r) r.File, StringComparer.OrdinalIgnoreCase).ToList
                End Select
            End If
            _next += 1
            Return _sequence(_next - 1)
        End Get
    End Property
End Class
