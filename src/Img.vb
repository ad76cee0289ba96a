''' <summary>
''' Holds an image file path, its pixel width and height, and an optional WorldFile that places it
''' on a map. Only the path is set on construction. Width and Height stay 0, and Wld stays Nothing,
''' until a caller assigns them.
''' </summary>
Public Class IMG
    Private _FileName As String
    Private _width As Long, _height As Long
    Private _wld As WorldFile
    Public Sub New(ByVal ImageFile As String)
        _FileName = ImageFile
    End Sub
    Public Overrides Function ToString() As String
        ' Drops the directory, so lists show only the file name and extension.
        ToString = System.IO.Path.GetFileName(_FileName)
    End Function
    Public Property FileName() As String
        Get
            FileName = _FileName
        End Get
        Set(ByVal Value As String)
            _FileName = Value
        End Set
    End Property
    Public Property Width() As Long
        Get
            Width = _width
        End Get
        Set(ByVal Value As Long)
            _width = Value
        End Set
    End Property
    Public Property Height() As Long
        Get
            Height = _height
        End Get
        Set(ByVal Value As Long)
            _height = Value
        End Set
    End Property
    Public Property Wld() As WorldFile
        Get
            Wld = _wld
        End Get
        Set(ByVal Value As WorldFile)
            _wld = Value
        End Set
    End Property
End Class
