Public Class WorldFile
    Private _X As Double, _Y As Double, _XRes As Double, _YRes As Double, _XRot As Double, _YRot As Double
    Private _Valid As Boolean

    ' Define the new class, when creating worldfileclass_object the constructor may be used to specify parameters 
    Public Sub New()
    End Sub
    ' Define the new class, when creating worldfileclass_object the constructor may be used to specify parameters 
    Public Sub New(ByVal X As Double, ByVal Y As Double, ByVal Xres As Double, ByVal Yres As Double, ByVal Xrot As Double, ByVal Yrot As Double)
        ' Values are assigned through the properties and accepted without range checks, including
        ' zero resolution.
        Me.X = X
        Me.Y = Y
        Me.XRes = Xres
        Me.YRes = Yres
        Me.XRot = Xrot
        Me.YRot = Yrot
    End Sub
    ' Set / get a new Valid Value 
    Public Property Valid() As Boolean
        Get
            ' Neither constructor sets this, so every new WorldFile reports False until a caller
            ' marks it.
            Valid = Me._Valid
        End Get
        Set(ByVal Valid As Boolean)
            Me._Valid = Valid
        End Set
    End Property
    ' Set / get a new X Value 
    Public Property X() As Double
        Get
            X = Me._X
        End Get
        Set(ByVal X As Double)
            Me._X = X
        End Set
    End Property
    ' Set / get a new Y Value 
    Public Property Y() As Double
        Get
            Y = Me._Y
        End Get
        Set(ByVal Y As Double)
            Me._Y = Y
        End Set
    End Property
    ' Set / get a new Resolution
    Public Property XRes() As Double
        Get
            XRes = Me._XRes
        End Get
        Set(ByVal Xres As Double)
            Me._XRes = Xres
        End Set
    End Property
    ''' <summary>
    ''' This is held apart from XRes, so pixels need not be square.
    ''' </summary>
    Public Property YRes() As Double
        Get
            YRes = Me._YRes
        End Get
        Set(ByVal Yres As Double)
            Me._YRes = Yres
        End Set
    End Property
    ' Set / get a new XRot value 
    Public Property XRot() As Double
        Get
            XRot = Me._XRot
        End Get
        Set(ByVal XRot As Double)
            Me._XRot = XRot
        End Set
    End Property
    ' Set / get a new YRot value 
    Public Property YRot() As Double
        Get
            YRot = Me._YRot
        End Get
        Set(ByVal YRot As Double)
            Me._YRot = YRot
        End Set
    End Property
    ' Boolean check if rotated
    Public ReadOnly Property Rotated() As Boolean
        Get
            ' The comparison is exact, so any nonzero rotation term, however small, marks the
            ' image rotated; only both zero counts as unrotated.
            Rotated = Me._YRot <> 0 Or Me._XRot <> 0
        End Get
    End Property

End Class
