' Builds the editable view of one vCard from a stream. The constructor sizes the form from saved
' options and stores the stream and card index. It then shows or hides the LABEL and NICKNAME menu
' items by the card's version, calls CreateFields, and prepares a print document named after the
' file. The helpers place captions, link labels and text boxes on pnlClient at a given vertical
' position, with captions left of ClientLeft and values to its right.
Imports vCardOrganizer.vCardDAL

Partial Public Class frmDataView
    Inherits System.Windows.Forms.Form

    Public vCardIndex As Integer = 0

    Dim DeclinePropagateChanges As Boolean = False
    Dim ReadOnlyColor As Color = Color.FromArgb(255, 255, 91)

    ''' <summary>
    ''' vCardIndex must be a valid index into vCardCollection, because the card is read immediately
    ''' for its version.
    ''' </summary>
    Sub New(ByVal vCardStream As vCardStream, Optional ByVal vCardIndex As Integer = 0)
        MyBase.New()
        InitializeComponent()

        ' create the form
        Me.Size = New Size(Options.VcardWindowWidth, Options.VcardWindowHeight)

        Me.vCardStream = vCardStream
        Me.vCardIndex = vCardIndex

        ' Version 4 hides LABEL and versions above 2 show NICKNAME, so a version 3 card shows both
        ' and a version 2 card shows only LABEL.
        If Me.vCardStream.vCardCollection(vCardIndex).vCardVersion = 4 Then
            Me.mnuLABEL.Visible = False
        Else
            Me.mnuLABEL.Visible = True
        End If
        If Me.vCardStream.vCardCollection(vCardIndex).vCardVersion > 2 Then
            Me.mnuNICKNAME.Visible = True
        Else
            Me.mnuNICKNAME.Visible = False
        End If

        CreateFields()

        ' create printing document
        myDoc = New Printing.PrintDocument
        myDoc.DocumentName = vCardStream.FileInfo.Name
    End Sub

    Private Sub AddCaption(ByVal caption As String, ByVal y As Integer, Optional ByVal colorIndex As Integer = 0)
        Dim lblCaption As New Label
        lblCaption.Text = caption
        lblCaption.Top = y + 3
        lblCaption.Left = 3
        ' With Left at 3, this width makes the caption end exactly at ClientLeft, where value
        ' boxes begin.
        lblCaption.Width = ClientLeft - 3
        lblCaption.Height = 25
        If colorIndex > 0 Then
            ' The index wraps around the palette: with 5 colors, index 7 uses vColor(2).
            lblCaption.ForeColor = vColor(colorIndex Mod vColor.Length)
        End If
        Me.pnlClient.Controls.Add(lblCaption)
    End Sub

    Private Sub AddFieldLink(ByVal Caption As String, ByVal y As Integer, ByVal vItem As vItem)
        Dim lbl As New LinkLabel
        lbl.Text = Caption
        lbl.Top = y + 3
        lbl.Left = 3
        lbl.Width = ClientLeft - 3
        ' Tag keeps the vItem with the label for the shared Link_LinkClicked handler.
        lbl.Tag = vItem
        AddHandler lbl.LinkClicked, AddressOf Link_LinkClicked
        Me.pnlClient.Controls.Add(lbl)
    End Sub

    ''' <summary>
    ''' y is ByRef so that a multiline box, which is one ClientStep taller, pushes the caller's next
    ''' row down by that step.
    ''' </summary>
    Private Sub AddFieldAndValue(ByVal v As Object, ByVal vValue As String, ByVal MultiLine As Boolean,
                                 ByVal [ReadOnly] As Boolean, ByRef y As Integer, ByVal statusBarText As String,
                                 Optional ByVal vValueLeft As Integer = 0,
                                 Optional ByVal vValueWidth As Integer = 0, Optional ByVal vItemValueIndex As Integer = 0)
        Dim tb As New TextBoxPlus
        If [ReadOnly] Then tb.ReadOnly = True
        tb.Top = y
        tb.Left = ClientLeft + vValueLeft
        ' A width of 0 fills the panel but leaves 100 pixels on the right: a panel of 600 with
        ' ClientLeft 150 gives 350.
        tb.Width = CInt(IIf(vValueWidth = 0, pnlClient.Width - ClientLeft - 100, vValueWidth))
        tb.Text = vValue
        tb.TextOnStatusBar = statusBarText
        tb.StatusBar = StatusBar

        If MultiLine Then
            tb.Multiline = True
            With tb
                .Height = .Height + ClientStep
            End With
            tb.ScrollBars = ScrollBars.Both
            y += ClientStep
        End If

        AddHandler tb.ChangedByUser, AddressOf ChangedByUser
        Me.pnlClient.Controls.Add(tb)

        tb.Tag = v
        tb.vItemValueIndex = vItemValueIndex

        ' NotImportMode is read as each box is created. Changing it later does not affect
        ' boxes already on the panel.
        If NotImportMode Then
            AddHandler tb.KeyPress, AddressOf NewVitemKeyPress
            AddHandler tb.KeyDown, AddressOf NewVitemKeyDown
        End If

    End Sub

End Class
