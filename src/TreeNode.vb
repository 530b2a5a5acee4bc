''' <summary>
''' Extends the WinForms tree node with plain stored values (identifiers, tab path, description,
''' type and resolution) that other code reads back from the tree's selected node; for example, the
''' tab control shows Description in the info label when a tab is selected. The constructors only
''' set standard node fields, and every added value starts unset.
''' </summary>
Public Class TreeNode
    Inherits System.Windows.Forms.TreeNode

    Dim myID As Integer
    Dim myParentID As Integer
    Dim myTabPath As String
    Dim myDescription As String
    Dim myType As String
    ''' <summary>
    ''' Both resolution parts are kept as strings exactly as assigned; nothing here parses or checks
    ''' them.
    ''' </summary>
    Dim myResolutionX As String
    Dim myResolutionY As String

    Public Property ID As Integer
        Get
            Return myID
        End Get
        Set(value As Integer)
            myID = value
        End Set
    End Property

    Public Property ParentID As Integer
        Get
            Return myParentID
        End Get
        Set(value As Integer)
            myParentID = value
        End Set
    End Property

    Public Property Description As String
        Get
            Return myDescription
        End Get
        Set(value As String)
            myDescription = value
        End Set
    End Property

    Public Property TabPath As String
        Get
            Return myTabPath
        End Get
        Set(value As String)
            myTabPath = value
        End Set
    End Property

    Public Property Type As String
        Get
            Return myType
        End Get
        Set(value As String)
            myType = value
        End Set
    End Property

    Public Property ResolutionX As String
        Get
            Return myResolutionX
        End Get
        Set(value As String)
            myResolutionX = value
        End Set
    End Property

    Public Property ResolutionY As String
        Get
            Return myResolutionY
        End Get
        Set(value As String)
            myResolutionY = value
        End Set
    End Property


    ''' <summary>
    ''' The name becomes both the displayed Text and the Name key, so the node can be looked up by
    ''' key in its TreeNodeCollection.
    ''' </summary>
    Sub New(name As String, ImageIndex As Integer, SelectedImageIndex As Integer)
        MyBase.New() 'Call Constructor of Base class , even if not necassary
        MyBase.Text = name
        MyBase.Name = name
        MyBase.ImageIndex = ImageIndex
        MyBase.SelectedImageIndex = SelectedImageIndex

    End Sub

    ''' <summary>
    ''' Leaves Text and Name empty and every added field at its default (0 or Nothing).
    ''' </summary>
    Sub New()
    End Sub

    Sub New(name As String)
        MyBase.New() 'Call Constructor of Base class , even if not necassary
        MyBase.Text = name
        MyBase.Name = name

    End Sub

End Class
