Namespace TS
    ''' <summary>
    ''' Holds one session's details. GetServerSessions in RDPUtility fills SessionID, State, Type,
    ''' User and ClientName, and leaves IdleTime and LogonTime unset.
    ''' </summary>
    Public Class RDPSession
        Public SessionID As Integer
        Public User As String
        Public Type As String
        Public State As String
        Public ClientName As String
        Public IdleTime As String
        Public LogonTime As DateTime
    End Class

    ''' <summary>
    ''' Typed wrapper over CollectionBase's inner list. Contains and Remove compare items by
    ''' reference, because RDPSession does not override Equals.
    ''' </summary>
    Public Class RDPSessionCollection
        Inherits CollectionBase
        Public Sub New()
        End Sub

        Public Function Add(ByVal value As RDPSession) As Integer
            Return MyBase.List.Add(value)
        End Function

        Public Sub Remove(ByVal value As RDPSession)
            MyBase.List.Remove(value)
        End Sub


        Public Sub Insert(ByVal index As Integer, ByVal value As RDPSession)
            MyBase.List.Insert(index, value)
        End Sub


        Public Function Contains(ByVal value As RDPSession) As Boolean
            Return MyBase.List.Contains(value)
        End Function


        Default Public ReadOnly Property Item(ByVal index As Integer) As RDPSession
            Get
                ' TryCast yields Nothing if the stored item is not an RDPSession. An index outside
                ' the list throws.
                Return TryCast(MyBase.List(index), RDPSession)
            End Get
        End Property
    End Class
End Namespace
