' Provides a Windows Forms user control that pairs a path text box with a browse button and an
' OpenFileDialog, plus design-time smart-tag support. Nearly all public properties forward
' straight to the text box or the dialog, so the control's only own state is the select-on-focus
' flag. Browsing, whether from the button or from DoSelectFile, runs SelectFileHelper, which
' writes the chosen path into the text box and then raises FilePicked; the text box change itself
' is relayed first as TextChanged. At design time SmartTagDesigner supplies a SmartTagActionList
' that edits Filepath and Multiline through property descriptors.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Security.Permissions

<DefaultProperty("Filepath"), DefaultBindingProperty("Filepath"), Designer(GetType(SmartTagDesigner))> _
Partial Public Class FilePicker
    Inherits UserControl

    ''' <summary>
    ''' The only state the control keeps itself; FilepathTextbox_Enter reads it each time the text
    ''' box gains focus.
    ''' </summary>
    Private _selectOnFocus As Boolean = False

#Region "Public Properties"

    ''' <summary>
    ''' DefaultValue attributes only tell the designer which values to skip when serializing and
    ''' what Reset restores; the actual starting values come from the wrapped text box and dialog.
    ''' </summary>
    <DefaultValue(True), Category("Behavior")> _
    Public Property AddExtension() As Boolean
        Get
            Return OpenFileDialog1.AddExtension
        End Get
        Set(ByVal Value As Boolean)
            OpenFileDialog1.AddExtension = Value
        End Set
    End Property

    <DefaultValue(True), Category("Behavior")> _
    Public Property CheckFileExists() As Boolean
        Get
            Return OpenFileDialog1.CheckFileExists
        End Get
        Set(ByVal Value As Boolean)
            OpenFileDialog1.CheckFileExists = Value
        End Set
    End Property

    <DefaultValue(True), Category("Behavior")> _
    Public Property CheckPathExists() As Boolean
        Get
            Return OpenFileDialog1.CheckPathExists
        End Get
        Set(ByVal Value As Boolean)
            OpenFileDialog1.CheckPathExists = Value
        End Set
    End Property

    ''' <summary>
    ''' The menu is attached to the text box instead of to the UserControl itself, whose base
    ''' ContextMenu stays unset.
    ''' </summary>
    <Category("Behavior")> _
    Public Overrides Property ContextMenu() As ContextMenu
        Get
            Return FilepathTextbox.ContextMenu
        End Get
        Set(ByVal Value As ContextMenu)
            FilepathTextbox.ContextMenu = Value
        End Set
    End Property

    <DefaultValue(""), Category("Behavior")> _
    Public Property DefaultExt() As String
        Get
            Return OpenFileDialog1.DefaultExt
        End Get
        Set(ByVal Value As String)
            OpenFileDialog1.DefaultExt = Value
        End Set
    End Property

    <DefaultValue(True), Category("Behavior")> _
    Public Property DereferenceLinks() As Boolean
        Get
            Return OpenFileDialog1.DereferenceLinks
        End Get
        Set(ByVal Value As Boolean)
            OpenFileDialog1.DereferenceLinks = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the text box directly, so setting it in code raises TextChanged but not
    ''' FilePicked, which comes only from a dialog selection.
    ''' </summary>
    <DefaultValue(""), Category("Data")> _
    Public Property Filepath() As String
        Get
            Return FilepathTextbox.Text
        End Get
        Set(ByVal Value As String)
            FilepathTextbox.Text = Value
        End Set
    End Property

    <DefaultValue(1), Category("Behavior")> _
    Public Property FilterIndex() As Integer
        Get
            Return OpenFileDialog1.FilterIndex
        End Get
        Set(ByVal Value As Integer)
            OpenFileDialog1.FilterIndex = Value
        End Set
    End Property

    <DefaultValue(""), Category("Behavior")> _
    Public Property Filter() As String
        Get
            Return OpenFileDialog1.Filter
        End Get
        Set(ByVal Value As String)
            OpenFileDialog1.Filter = Value
        End Set
    End Property

    <DefaultValue(""), Category("Data")> _
    Public Property InitialDirectory() As String
        Get
            Return OpenFileDialog1.InitialDirectory
        End Get
        Set(ByVal Value As String)
            OpenFileDialog1.InitialDirectory = Value
        End Set
    End Property

    <DefaultValue(250), Category("Behavior")> _
    Public Property MaxLength() As Integer
        Get
            Return FilepathTextbox.MaxLength
        End Get
        Set(ByVal Value As Integer)
            FilepathTextbox.MaxLength = Value
        End Set
    End Property

    <DefaultValue(False), Category("Behavior")> _
    Public Property Multiline() As Boolean
        Get
            Return FilepathTextbox.Multiline
        End Get
        Set(ByVal Value As Boolean)
            FilepathTextbox.Multiline = Value
            ' Turning Multiline on stretches the text box to the control's current height, so a
            ' 60-pixel control gives a 60-pixel box; turning it off shrinks the control to the
            ' text box's own height, which for a single-line box follows its font.
            If Value Then
                FilepathTextbox.Height = Me.Height
            ElseIf Not Value Then
                Me.Height = FilepathTextbox.Height
            End If
        End Set
    End Property

    ''' <summary>
    ''' With Multiselect on, the dialog can return several files, but SelectFileHelper copies only
    ''' FileName, the first of them, into the text box.
    ''' </summary>
    <DefaultValue(False), Category("Behavior")> _
    Public Property Multiselect() As Boolean
        Get
            Return OpenFileDialog1.Multiselect
        End Get
        Set(ByVal Value As Boolean)
            OpenFileDialog1.Multiselect = Value
        End Set
    End Property

    <DefaultValue(False), Category("Behavior")> _
    Public Property ReadOnlyChecked() As Boolean
        Get
            Return OpenFileDialog1.ReadOnlyChecked
        End Get
        Set(ByVal Value As Boolean)
            OpenFileDialog1.ReadOnlyChecked = Value
        End Set
    End Property

    <DefaultValue(False), Category("Behavior")> _
    Public Property RestoreDirectory() As Boolean
        Get
            Return OpenFileDialog1.RestoreDirectory
        End Get
        Set(ByVal Value As Boolean)
            OpenFileDialog1.RestoreDirectory = Value
        End Set
    End Property

    <Category("Appearance"), DefaultValue(GetType(ScrollBars), "None")> _
    Public Property ScrollBars() As ScrollBars
        Get
            Return FilepathTextbox.ScrollBars
        End Get
        Set(ByVal Value As ScrollBars)
            FilepathTextbox.ScrollBars = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept in a field rather than forwarded because neither child control has an equivalent
    ''' setting.
    ''' </summary>
    <DefaultValue(False), Category("Behavior")> _
    Public Property SelectOnFocus() As Boolean
        Get
            Return _selectOnFocus
        End Get
        Set(ByVal Value As Boolean)
            _selectOnFocus = Value
        End Set
    End Property

    <Category("Behavior"), DefaultValue(False)> _
    Public Property ShowHelp() As Boolean
        Get
            Return OpenFileDialog1.ShowHelp
        End Get
        Set(ByVal Value As Boolean)
            OpenFileDialog1.ShowHelp = Value
        End Set
    End Property

    <DefaultValue(False), Category("Behavior")> _
    Public Property ShowReadOnly() As Boolean
        Get
            Return OpenFileDialog1.ShowReadOnly
        End Get
        Set(ByVal value As Boolean)
            OpenFileDialog1.ShowReadOnly = value
        End Set
    End Property

    <Category("Behavior"), DefaultValue(False)> _
    Public Property SupportMultidottedExtensions() As Boolean
        Get
            Return OpenFileDialog1.SupportMultiDottedExtensions
        End Get
        Set(ByVal Value As Boolean)
            OpenFileDialog1.SupportMultiDottedExtensions = Value
        End Set
    End Property

    <Category("Appearance"), DefaultValue(GetType(HorizontalAlignment), "Left")> _
    Public Property TextAlign() As HorizontalAlignment
        Get
            Return FilepathTextbox.TextAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            FilepathTextbox.TextAlign = Value
        End Set
    End Property

    <DefaultValue(True), Category("Behavior")> _
    Public Property ValidateNames() As Boolean
        Get
            Return OpenFileDialog1.ValidateNames
        End Get
        Set(ByVal Value As Boolean)
            OpenFileDialog1.ValidateNames = Value
        End Set
    End Property

#End Region

#Region "Events"
    ''' <summary>
    ''' Both events carry plain EventArgs; TextChanged passes the text box as sender, while
    ''' FilePicked passes this control.
    ''' </summary>
    Public Event TextChanged As TextChangedEventHandler
    Public Event FilePicked As FilePickedEventHandler
#End Region

#Region "Delegates"
    Delegate Sub TextChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Delegate Sub FilePickedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Lets code open the browse dialog without a click, with the same effects as the ellipsis
    ''' button.
    ''' </summary>
    Public Sub DoSelectFile()
        SelectFileHelper()
    End Sub

#End Region

#Region "FilepathTextbox event handling"

    ''' <summary>
    ''' Selecting everything on entry lets a typed path replace the old one at once; this happens
    ''' only when SelectOnFocus is set.
    ''' </summary>
    Private Sub FilepathTextbox_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles FilepathTextbox.Enter
        If _selectOnFocus Then
            FilepathTextbox.SelectAll()
        End If
    End Sub

#End Region

#Region "EllipsisButton event handling"

    Private Sub EllipsisButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EllipsisButton.Click
        SelectFileHelper()
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Relays every text box change, whether typed, set through Filepath, or written after a dialog
    ''' pick.
    ''' </summary>
    Private Sub FilepathTextbox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FilepathTextbox.TextChanged
        RaiseEvent TextChanged(sender, e)
    End Sub

    Private Sub SelectFileHelper()
        ' Cleared so the dialog opens with no preselected name instead of the previous pick; the
        ' text box content is not passed to the dialog.
        OpenFileDialog1.FileName = ""
        ' Modal and owned by this control; on Cancel the text box is left as it was and no event
        ' is raised.
        If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Setting the text first raises TextChanged, so FilePicked handlers already see the
            ' new Filepath.
            FilepathTextbox.Text = OpenFileDialog1.FileName
            RaiseEvent FilePicked(Me, New EventArgs())
        End If
    End Sub

#End Region

End Class

<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
Public Class SmartTagDesigner
    Inherits ControlDesigner

    Private lists As DesignerActionListCollection

    ''' <summary>
    ''' The list is built on the first request and cached in lists, so the designer gets the same
    ''' collection on every later call.
    ''' </summary>
    Public Overrides ReadOnly Property ActionLists() As DesignerActionListCollection
        Get
            If lists Is Nothing Then
                lists = New DesignerActionListCollection()
                lists.Add(New SmartTagActionList(Me.Component))
            End If
            Return lists
        End Get
    End Property

End Class

''' <summary>
''' Backs the smart-tag panel: the panel items bind to this class's public properties by name, and
''' each setter writes through the control's PropertyDescriptor.
''' </summary>
Public Class SmartTagActionList
    Inherits DesignerActionList

    Private _FilePicker As FilePicker
    Private designerActionUISvc As DesignerActionUIService = Nothing

    Public Sub New(ByVal component As IComponent)
        MyBase.new(component)
        ' The component is the FilePicker being designed; every property read and write below goes
        ' to it.
        _FilePicker = component
        designerActionUISvc = _
        CType(GetService(GetType(DesignerActionUIService)), DesignerActionUIService)
    End Sub

    ''' <summary>
    ''' If the control has no property of that name, for instance after a rename, this throws an
    ''' ArgumentException carrying propName as the parameter name instead of returning Nothing.
    ''' </summary>
    Private Function GetPropertyByName(ByVal propName As String) As PropertyDescriptor
        Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(_FilePicker)(propName)
        If prop Is Nothing Then
            Throw New ArgumentException("Matching property not found!", propName)
        Else
            Return prop
        End If
    End Function

    Public Property Filepath() As String
        Get
            Return _FilePicker.Filepath
        End Get
        Set(ByVal value As String)
            ' Going through the PropertyDescriptor instead of assigning _FilePicker.Filepath lets
            ' the designer record the change for undo and code serialization.
            GetPropertyByName("Filepath").SetValue(_FilePicker, value)
        End Set
    End Property

    Public Property Multiline() As Boolean
        Get
            Return _FilePicker.Multiline
        End Get
        Set(ByVal value As Boolean)
            ' Same path as Filepath, so FilePicker.Multiline's height adjustment also runs under
            ' designer change tracking.
            GetPropertyByName("Multiline").SetValue(_FilePicker, value)
        End Set
    End Property

    ''' <summary>
    ''' The first argument of each item must match a public property name of this class, since the
    ''' panel binds by name; items appear in the order they are added, under an empty category.
    ''' </summary>
    Public Overrides Function GetSortedActionItems() As System.ComponentModel.Design.DesignerActionItemCollection
        Dim list As New DesignerActionItemCollection()

        list.Add(New DesignerActionPropertyItem("Filepath", "File Path", "", "Sets the file path"))
        list.Add(New DesignerActionPropertyItem("Multiline", "Multiline", "", "Sets Text to be Multiline."))
        Return list
    End Function
End Class
