''' <summary>
''' Wraps a raw value string, takes a display name out of it and pairs it with a CSG object that
''' holds a group name and an integer group ID. The CSgroup and CSgroupID properties read through to
''' that CSG, and ToString returns the name.
''' </summary>
Public Class CS
    Private _CSgroup As CSG
    Private _CSName As String
    Private _CSValue As String
    Public Overrides Function ToString() As String
        Return _CSName
    End Function
    Sub New(ByVal CSValue As String, ByVal CSGroup As String, ByVal CSGroupID As Integer)
        _CSValue = CSValue
        _CSgroup = New CSG(CSGroup, CSGroupID)
        ' The name runs from the second character up to the first quote-comma pair. For example,
        ' "abc",1 has the pair at position 5, so Mid takes 3 characters and gives abc. With no
        ' pair, or with the pair at position 2, the name is everything after the first character.
        If InStr(CSValue, """,") - 2 > 0 Then
            _CSName = Mid(CSValue, 2, InStr(CSValue, """,") - 2)
        Else
            _CSName = Mid(CSValue, 2)
        End If
    End Sub
    Public ReadOnly Property CSValue() As String
        Get
            CSValue = _CSValue
        End Get
    End Property
    Public ReadOnly Property CSgroup() As String
        Get
            CSgroup = _CSgroup.CSgroup
        End Get
    End Property
    Public ReadOnly Property CSname() As String
        Get
            CSname = _CSName
        End Get
    End Property
    Public ReadOnly Property CSgroupID() As Integer
        Get
            CSgroupID = _CSgroup.CSgroupID
        End Get
    End Property
End Class

Public Class CSG
    Private _CSgroup As String
    Private _CSgroupID As Integer
    Public Overrides Function ToString() As String
        Return _CSgroup
    End Function
    Sub New(ByVal CSGroup As String, ByVal CSGroupID As Integer)
        _CSgroup = CSGroup
        _CSgroupID = CSGroupID
    End Sub
    Public ReadOnly Property CSgroup() As String
        Get
            CSgroup = _CSgroup
        End Get
    End Property
    Public ReadOnly Property CSgroupID() As Integer
        Get
            CSgroupID = _CSgroupID
        End Get
    End Property
End Class
