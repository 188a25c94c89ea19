' Plain stand-in of the Excel object model (Microsoft.Office.Interop.Excel / Microsoft.Office.Core),
' namespace Microsoft.Office.Core: the document property collections the add-ins read and write
' (DocumentProperties, DocumentProperty; the workbook holding them reads them from its file and saves
' them back), the FileDialog that Application.FileDialog gives (only the folder picker, shown as a
' WinForms FolderBrowserDialog), and the enums that the add-ins and the VSTO stand-in name, with
' Office's values; and NamedItems, what the collections of the three stand-ins share.
Namespace Microsoft.Office.Core

    ''' <summary>The type of a document property's value.</summary>
    Public Enum MsoDocProperties
        msoPropertyTypeNumber = 1
        msoPropertyTypeBoolean = 2
        msoPropertyTypeDate = 3
        msoPropertyTypeString = 4
        msoPropertyTypeFloat = 5
    End Enum

    ''' <summary>Where a custom task pane is docked.</summary>
    Public Enum MsoCTPDockPosition
        msoCTPDockPositionLeft = 0
        msoCTPDockPositionTop = 1
        msoCTPDockPositionRight = 2
        msoCTPDockPositionBottom = 3
        msoCTPDockPositionFloating = 4
    End Enum

    ''' <summary>How the user may move a custom task pane.</summary>
    Public Enum MsoCTPDockPositionRestrict
        msoCTPDockPositionRestrictNone = 0
        msoCTPDockPositionRestrictNoChange = 1
        msoCTPDockPositionRestrictNoHorizontal = 2
        msoCTPDockPositionRestrictNoVertical = 3
    End Enum

    ''' <summary>The kind of dialog Application.FileDialog returns.</summary>
    Public Enum MsoFileDialogType
        msoFileDialogOpen = 1
        msoFileDialogSaveAs = 2
        msoFileDialogFilePicker = 3
        msoFileDialogFolderPicker = 4
    End Enum

    ''' <summary>The size of a ribbon control.</summary>
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

    ''' <summary>One document property: its name, type and value.</summary>
    Public Class DocumentProperty
        Private ReadOnly _owner As DocumentProperties
        Private _value As Object

        Friend Sub New(owner As DocumentProperties, name As String, type As MsoDocProperties, value As Object)
            _owner = owner
            Me.Name = name
            Me.Type = type
            _value = DocumentProperties.Convert(type, value)
        End Sub

        ''' <summary>The property's name.</summary>
        Public ReadOnly Property Name As String

        ''' <summary>The property's type, which its value is converted to.</summary>
        Public ReadOnly Property Type As MsoDocProperties

        ''' <summary>The value; writing it marks the document as changed.</summary>
        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                _value = DocumentProperties.Convert(Type, value)
                _owner.OnChanged()
            End Set
        End Property
    End Class

    ''' <summary>A document's custom or built-in properties, looked up by name (case-insensitive) or
    ''' 1-based index. A name that is missing throws, as in Office.</summary>
    Public Class DocumentProperties
        Inherits NamedItems(Of DocumentProperty)

        Private ReadOnly _changed As Action

        ''' <param name="changed">Called when a property is added or a value written.</param>
        Friend Sub New(changed As Action)
            MyBase.New(Function(p) p.Name, "document property")
            _changed = changed
        End Sub

        ''' <summary>Adds a property holding Value converted to Type. Linking to content is not stood in.</summary>
        Public Function Add(Name As String, LinkToContent As Boolean, Optional [Type] As Object = Nothing,
                            Optional Value As Object = Nothing, Optional LinkSource As Object = Nothing) As DocumentProperty
            If LinkToContent Then Throw New NotSupportedException("Properties linked to content are not stood in.")
            If [Type] Is Nothing Then Throw New ArgumentException("Type is required.", NameOf([Type]))
            If String.IsNullOrEmpty(Name) Then Throw New ArgumentException("Name is required.", NameOf(Name))
            If Items.Exists(Function(p) String.Equals(p.Name, Name, StringComparison.OrdinalIgnoreCase)) Then
                Throw New ArgumentException("A document property named """ & Name & """ already exists.", NameOf(Name))
            End If
            Dim added = Load(Name, CType([Type], MsoDocProperties), Value)
            OnChanged()
            Return added
        End Function

        ''' <summary>Adds a property as read from a file, leaving the document unchanged.</summary>
        Friend Function Load(name As String, type As MsoDocProperties, value As Object) As DocumentProperty
            Dim p As New DocumentProperty(Me, name, type, value)
            Items.Add(p)
            Return p
        End Function

        Friend Sub OnChanged()
            If _changed IsNot Nothing Then _changed()
        End Sub

        ''' <summary>Converts a value to the .NET type that Office gives for a property type.</summary>
        Friend Shared Function Convert(type As MsoDocProperties, value As Object) As Object
            Select Case type
                Case MsoDocProperties.msoPropertyTypeNumber : Return CInt(value)
                Case MsoDocProperties.msoPropertyTypeFloat : Return CDbl(value)
                Case MsoDocProperties.msoPropertyTypeBoolean : Return CBool(value)
                Case MsoDocProperties.msoPropertyTypeDate : Return CDate(value)
                Case Else : Return If(CStr(value), "")
            End Select
        End Function
    End Class

    ''' <summary>What Office's collections share: their items in order, found by name (case-insensitive)
    ''' where they have names, or by 1-based position; a missing name throws, as in Office.</summary>
    Public MustInherit Class NamedItems(Of T)
        Implements IEnumerable

        Friend ReadOnly Items As List(Of T)
        Private ReadOnly _name As Func(Of T, String), _what As String

        ''' <param name="name">an item's name, or Nothing: the items are found by position only</param>
        ''' <param name="items">the list the collection shows, or Nothing: a list of its own</param>
        Friend Sub New(Optional name As Func(Of T, String) = Nothing, Optional what As String = Nothing, Optional items As List(Of T) = Nothing)
            _name = name
            _what = what
            Me.Items = If(items, New List(Of T))
        End Sub

        ''' <summary>The number of items.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>The item named Index (a String) or at that 1-based position.</summary>
        Default Public ReadOnly Property Item(Index As Object) As T
            Get
                If _name IsNot Nothing AndAlso TypeOf Index Is String Then
                    Dim found = Items.Find(Function(i) String.Equals(_name(i), CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If found Is Nothing Then Throw New ArgumentException("No " & _what & " is named """ & CStr(Index) & """.", NameOf(Index))
                    Return found
                End If
                Return Items(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>The items as they are now: a loop may close one.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.ToList().GetEnumerator()
        End Function
    End Class

    ''' <summary>A file dialog; only the folder picker is stood in, by a WinForms FolderBrowserDialog.</summary>
    Public Class FileDialog
        Friend Sub New(dialogType As MsoFileDialogType)
            Me.DialogType = dialogType
        End Sub

        ''' <summary>The kind of dialog.</summary>
        Public ReadOnly Property DialogType As MsoFileDialogType

        ''' <summary>The dialog's title.</summary>
        Public Property Title As String

        ''' <summary>The paths chosen by the last Show.</summary>
        Public ReadOnly Property SelectedItems As New FileDialogSelectedItems()

        ''' <summary>Shows the dialog, starting in the current folder: -1 when the user chose a folder
        ''' with OK, 0 when cancelled, as Excel.</summary>
        Public Function Show() As Integer
            If DialogType <> MsoFileDialogType.msoFileDialogFolderPicker Then
                Throw New NotSupportedException("Only the folder picker is stood in.")
            End If
            Using dlg As New FolderBrowserDialog()
                dlg.Description = Title
                dlg.SelectedPath = System.IO.Directory.GetCurrentDirectory()
                If dlg.ShowDialog() <> DialogResult.OK OrElse dlg.SelectedPath = "" Then Return 0
                SelectedItems.SetItems(dlg.SelectedPath)
                Return -1
            End Using
        End Function
    End Class

    ''' <summary>The paths chosen in a FileDialog, 1-based.</summary>
    Public Class FileDialogSelectedItems
        Inherits NamedItems(Of String)

        Friend Sub SetItems(ParamArray paths As String())
            Items.Clear()
            Items.AddRange(paths)
        End Sub
    End Class

End Namespace
