''' <summary>
''' A TextBox that shows a help text on a status bar while it has the focus and tells the user's
''' edits apart from text set by code.
''' </summary>
Public Class TextBoxPlus
    Inherits TextBox

    Public TextOnStatusBar As String
    Public StatusBar As StatusStrip
    Public vItemValueIndex As Integer

    ''' <summary>
    ''' Raised for each edit by the user, and when code marks the box Modified after changing the
    ''' text for the user. Setting Text does not raise it.
    ''' </summary>
    Public Event ChangedByUser(ByVal sender As Object, ByVal e As EventArgs)

    Private bSetByCode As Boolean

    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            bSetByCode = True
            MyBase.Text = value
            Modified = False
            bSetByCode = False
        End Set
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        If Not bSetByCode Then RaiseEvent ChangedByUser(Me, e)
    End Sub

    Protected Overrides Sub OnModifiedChanged(ByVal e As EventArgs)
        MyBase.OnModifiedChanged(e)
        If Modified AndAlso Not bSetByCode Then RaiseEvent ChangedByUser(Me, e)
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        MyBase.OnEnter(e)
        If StatusBar IsNot Nothing Then StatusBar.Items(0).Text = TextOnStatusBar
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        MyBase.OnLeave(e)
        If StatusBar IsNot Nothing Then StatusBar.Items(0).Text = String.Empty
    End Sub

End Class

''' <summary>
''' A TextBoxPlus for one value of a card item, with a context menu to erase, undo, clear and move
''' the item.
''' </summary>
Public Class TextBoxPlusWithProps
    Inherits TextBoxPlus

    Public ErasevItemMenu, UndovItemMenu, ClearvItemMenu As ToolStripItem
    Public Event ErasevItem(ByVal sender As Object, ByVal vItem As vCardDAL.vItem)
    Public Event MoveItem(ByVal vItem As vCardDAL.vItem, ByVal direction As vCardDAL.MoveDirection)

    Private UndoText As String

    Public Sub New(ByVal item As Object)
        UndoText = Nothing
        ' Mono's TextBox brings a menu of its own, which a right-click would show instead.
        ContextMenu = Nothing
        ContextMenuStrip = New ContextMenuStrip
        ErasevItemMenu = ContextMenuStrip.Items.Add("Erase item", Nothing, Sub() RaiseEvent ErasevItem(Me, item))
        ' Undo and Clear change the text for the user, so they mark it Modified like an edit.
        UndovItemMenu = ContextMenuStrip.Items.Add("Undo", Nothing, Sub()
                                                                        Text = UndoText
                                                                        Modified = True
                                                                    End Sub)
        ClearvItemMenu = ContextMenuStrip.Items.Add("Clear", Nothing, Sub()
                                                                          Text = String.Empty
                                                                          Modified = True
                                                                      End Sub)
        ContextMenuStrip.Items.Add("Move up", Nothing, Sub() RaiseEvent MoveItem(item, vCardDAL.MoveDirection.up))
        ContextMenuStrip.Items.Add("Move down", Nothing, Sub() RaiseEvent MoveItem(item, vCardDAL.MoveDirection.down))
    End Sub

    ''' <summary>
    ''' The first text set by code is the one Undo puts back.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            If UndoText Is Nothing Then UndoText = value
            MyBase.Text = value
        End Set
    End Property

End Class

''' <summary>
''' Shows a card's picture, with a context menu to erase or move its item.
''' </summary>
Public Class PictureBoxPlus
    Inherits PictureBox

    Public Event ErasevItem(ByVal sender As Object, ByVal vItem As vCardDAL.vItem)
    Public Event MoveItem(ByVal vItem As vCardDAL.vItem, ByVal direction As vCardDAL.MoveDirection)

    Public Sub New(ByVal vItem As vCardDAL.vItem)
        SizeMode = PictureBoxSizeMode.Zoom
        Size = New Size(120, 120)
        ContextMenuStrip = New ContextMenuStrip
        ContextMenuStrip.Items.Add("Erase item", Nothing, Sub() RaiseEvent ErasevItem(Me, vItem))
        ContextMenuStrip.Items.Add("Move up", Nothing, Sub() RaiseEvent MoveItem(vItem, vCardDAL.MoveDirection.up))
        ContextMenuStrip.Items.Add("Move down", Nothing, Sub() RaiseEvent MoveItem(vItem, vCardDAL.MoveDirection.down))
    End Sub

End Class
