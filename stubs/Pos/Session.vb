' Stands in for the point-of-sale program's Session object, which the hook helpers receive late-bound:
' Variable(index), Configuration.OptionIsSet, Transaction.TransactionType, .Tenders.Count and .Entries.
Public Class Session
    Private ReadOnly Variables As New Dictionary(Of Integer, Object)
    Public ReadOnly Property Configuration As New Configuration
    Public ReadOnly Property Transaction As New Transaction

    ''' <summary>A variable never set reads as an empty string.</summary>
    Public Property Variable(ByVal Index As Integer) As Object
        Get
            Dim value As Object = Nothing
            Return If(Variables.TryGetValue(Index, value), value, "")
        End Get
        Set(ByVal value As Object)
            Variables(Index) = value
        End Set
    End Property
End Class

Public Class Configuration
    ''' <summary>The numbers of the options that are set.</summary>
    Public ReadOnly Options As New List(Of Integer)

    Public Function OptionIsSet(ByVal OptionNumber As Integer) As Boolean
        Return Options.Contains(OptionNumber)
    End Function
End Class

Public Class Transaction
    Public Property TransactionType As Integer = 1
    Public ReadOnly Property Tenders As New Tenders
    Public ReadOnly Property Entries As New Entries
End Class

Public Class Tenders
    Public Property Count As Integer
End Class

''' <summary>The sale's entries, numbered from 1 as in the point-of-sale program.</summary>
Public Class Entries
    Private ReadOnly Items As New List(Of Entry)

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Entry
        Get
            Return Items(Index - 1)
        End Get
    End Property

    Public Sub Add(ByVal Key As Integer)
        Items.Add(New Entry With {.Key = Key})
    End Sub

    Public Sub Remove(ByVal Entry As Entry)
        Items.Remove(Entry)
    End Sub
End Class

Public Class Entry
    Public Property Key As Integer
End Class
