' Stands in for an outside Windows-shell file browser control set: a folder browser control that
' lists the folders and files of a directory in a list view (with columns, a file type filter,
' details or tile view with picture thumbnails, grouping by column), plus a folder dialog and a
' file dialog. Done over System.IO and the standard WinForms controls and dialogs.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace ImageViewer

    Public Enum ExpListColumnType
        Name
        Type
        Size
        ModifiedDate
        CreationDate
        Path
        Custom
    End Enum

    Public Enum ExpListView
        Details
        Tile
    End Enum

    Public NotInheritable Class ExpTree
        Public Enum StartDir
            Desktop
            MyDocuments
            MyPictures
        End Enum

        ''' <summary>The folder of a start location, which may not exist on this machine.</summary>
        Friend Shared Function FolderOf(ByVal dir As StartDir) As String
            Select Case dir
                Case StartDir.Desktop
                    Return Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                Case StartDir.MyPictures
                    Return Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
                Case Else
                    Return Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            End Select
        End Function

        ''' <summary>The folder of a start location, or the documents folder when it is missing.</summary>
        Friend Shared Function ExistingFolderOf(ByVal dir As StartDir) As String
            Dim folder As String = FolderOf(dir)
            If folder = "" OrElse Not Directory.Exists(folder) Then folder = FolderOf(StartDir.MyDocuments)
            Return folder
        End Function
    End Class

    Public NotInheritable Class Sounds
        ' Nothing in these stand-ins plays sounds; the switch is kept for the callers.
        Public Shared Silent As Boolean
    End Class

    ''' <summary>One folder or file of the file system.</summary>
    Public Class CShItem
        Private ReadOnly itemPath As String

        Friend Sub New(ByVal itemPath As String)
            Me.itemPath = itemPath
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return itemPath
            End Get
        End Property

        Public ReadOnly Property IsFolder As Boolean
            Get
                Return Directory.Exists(itemPath)
            End Get
        End Property

        Public ReadOnly Property HasSubFolders As Boolean
            Get
                If Not IsFolder Then Return False
                Try
                    For Each subFolder As String In Directory.EnumerateDirectories(itemPath)
                        Return True
                    Next
                Catch ex As Exception When TypeOf ex Is IOException Or TypeOf ex Is UnauthorizedAccessException
                End Try
                Return False
            End Get
        End Property
    End Class

    ''' <summary>An entry of the browser's folder list.</summary>
    Public Class ExpComboItem
        Public Property Text As String = ""
        Public Property Path As String = ""

        Public Sub New()
        End Sub

        Friend Sub New(ByVal text As String, ByVal path As String)
            Me.Text = text
            Me.Path = path
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class ExpListItem
        Inherits ListViewItem

        Private ReadOnly shItem As CShItem

        Friend Sub New(ByVal shItem As CShItem)
            Me.shItem = shItem
        End Sub

        Public ReadOnly Property CShItem As CShItem
            Get
                Return shItem
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A column of the file list. A column that is not Visible keeps its place (and its text in
    ''' each item) but is shown with no width. ColumnAdded is raised when it is shown again.
    ''' </summary>
    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class ExpListColumn
        Inherits Component

        Private columnText As String = ""
        Private columnWidth As Integer = 60
        Private columnAlign As HorizontalAlignment = HorizontalAlignment.Left
        Private shown As Boolean = True
        Friend Owner As Browser

        Public Event ColumnAdded(ByVal sender As Object, ByVal e As EventArgs)

        Public Property ColumnType As ExpListColumnType
        Public Property Name As String = ""
        Public Property CustomGrouping As Boolean

        Public Property Text As String
            Get
                Return columnText
            End Get
            Set(ByVal value As String)
                columnText = value
                If Owner IsNot Nothing Then Owner.ColumnChanged(Me)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return columnWidth
            End Get
            Set(ByVal value As Integer)
                columnWidth = value
                If Owner IsNot Nothing Then Owner.ColumnChanged(Me)
            End Set
        End Property

        Public Property TextAlign As HorizontalAlignment
            Get
                Return columnAlign
            End Get
            Set(ByVal value As HorizontalAlignment)
                columnAlign = value
                If Owner IsNot Nothing Then Owner.ColumnChanged(Me)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return shown
            End Get
            Set(ByVal value As Boolean)
                Dim wasShown As Boolean = shown
                shown = value
                If Owner IsNot Nothing Then
                    Owner.ColumnChanged(Me)
                    If value And Not wasShown Then RaiseEvent ColumnAdded(Me, EventArgs.Empty)
                End If
            End Set
        End Property
    End Class

    Public Class ExpListColumnCollection
        Inherits Collection(Of ExpListColumn)

        Private ReadOnly browserOwner As Browser

        Friend Sub New(ByVal browserOwner As Browser)
            Me.browserOwner = browserOwner
        End Sub

        Public Sub AddRange(ByVal columns() As ExpListColumn)
            For Each column As ExpListColumn In columns
                Add(column)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ExpListColumn)
            MyBase.InsertItem(index, item)
            item.Owner = browserOwner
            If browserOwner IsNot Nothing Then browserOwner.ColumnsChanged()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            If browserOwner IsNot Nothing Then browserOwner.ColumnsChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each column As ExpListColumn In Me
                column.Owner = Nothing
            Next
            MyBase.ClearItems()
            If browserOwner IsNot Nothing Then browserOwner.ColumnsChanged()
        End Sub
    End Class

    ''' <summary>The list view of the browser, and the arguments of its events.</summary>
    Public Class ExpList
        Inherits ListView

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Public Class ExpListItemsAddedEventArgs
            Inherits EventArgs
        End Class

        Public Class ExpListGroupEventArgs
            Inherits EventArgs

            Private ReadOnly groupColumn As ExpListColumn

            Friend Sub New(ByVal groupColumn As ExpListColumn)
                Me.groupColumn = groupColumn
            End Sub

            Public ReadOnly Property Column As ExpListColumn
                Get
                    Return groupColumn
                End Get
            End Property
        End Class
    End Class

    ''' <summary>
    ''' A folder list (the start locations, the drives and the folders down to the current one), an
    ''' "Up" button, and a list of the current folder's sub-folders and of its files that match
    ''' Filter. Double-click (or Enter on) a folder to open it. A click on a column header groups the
    ''' list by that column (a second click ungroups); for a column with CustomGrouping the owner
    ''' makes the groups in the Group event. The list's context menu shows and hides columns.
    ''' The first folder is listed once the control is up, after the form's Load has set it up.
    ''' </summary>
    Public Class Browser
        Inherits UserControl

        Private WithEvents folderBox As New ComboBox
        Private WithEvents upButton As New Button
        Private WithEvents list As New ExpList
        Private WithEvents columnMenu As New ContextMenuStrip
        Private ReadOnly thumbnails As New ImageList
        Private ReadOnly columnList As ExpListColumnCollection
        Private currentFolder As String = Nothing
        Private rootDir As ExpTree.StartDir = ExpTree.StartDir.Desktop
        Private startDir As ExpTree.StartDir = ExpTree.StartDir.MyDocuments
        Private extensions() As String = {}
        Private viewStyle As ExpListView = ExpListView.Details
        Private groupedColumn As ExpListColumn
        Private thumbnailsLoaded As Boolean
        Private fillingFolderBox As Boolean

        Public Event ItemsAdded(ByVal sender As Object, ByVal e As ExpList.ExpListItemsAddedEventArgs)
        Public Event Group(ByVal sender As Object, ByVal e As ExpList.ExpListGroupEventArgs)
        Public Event SelectedFolderChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event SelectedListIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            columnList = New ExpListColumnCollection(Me)
            Dim topPanel As New Panel
            topPanel.Dock = DockStyle.Top
            topPanel.Height = 24
            folderBox.Dock = DockStyle.Fill
            folderBox.DropDownStyle = ComboBoxStyle.DropDownList
            upButton.Dock = DockStyle.Right
            upButton.Width = 40
            upButton.Text = "Up"
            topPanel.Controls.Add(folderBox)
            topPanel.Controls.Add(upButton)
            thumbnails.ColorDepth = ColorDepth.Depth32Bit
            list.Dock = DockStyle.Fill
            list.View = System.Windows.Forms.View.Details
            list.FullRowSelect = True
            list.HideSelection = False
            list.LargeImageList = thumbnails
            list.ContextMenuStrip = columnMenu
            Controls.Add(list)
            Controls.Add(topPanel)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Columns As ExpListColumnCollection
            Get
                Return columnList
            End Get
        End Property

        ''' <summary>The file extensions listed, without the dot; empty lists every file.</summary>
        Public Property Filter As String()
            Get
                Return extensions
            End Get
            Set(ByVal value As String())
                extensions = If(value, New String() {})
                If currentFolder IsNot Nothing Then FillList()
            End Set
        End Property

        ''' <summary>The start location shown first in the folder list.</summary>
        Public Property RootDirectory As ExpTree.StartDir
            Get
                Return rootDir
            End Get
            Set(ByVal value As ExpTree.StartDir)
                rootDir = value
                If currentFolder IsNot Nothing Then FillFolderBox()
            End Set
        End Property

        Public Property StartUpDirectory As ExpTree.StartDir
            Get
                Return startDir
            End Get
            Set(ByVal value As ExpTree.StartDir)
                startDir = value
                If currentFolder IsNot Nothing Then ShowFolder(ExpTree.ExistingFolderOf(value))
            End Set
        End Property

        Public Property SelectedComboIndex As Integer
            Get
                Return folderBox.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                If value >= 0 And value < folderBox.Items.Count Then folderBox.SelectedIndex = value
            End Set
        End Property

        ''' <summary>Setting an entry with an existing folder opens that folder.</summary>
        Public Property SelectedComboItem As ExpComboItem
            Get
                Return CType(folderBox.SelectedItem, ExpComboItem)
            End Get
            Set(ByVal value As ExpComboItem)
                If value IsNot Nothing AndAlso value.Path <> "" AndAlso Directory.Exists(value.Path) Then ShowFolder(value.Path)
            End Set
        End Property

        Public Property TileSize As System.Drawing.Size
            Get
                Return list.TileSize
            End Get
            Set(ByVal value As System.Drawing.Size)
                list.TileSize = value
                If viewStyle = ExpListView.Tile And currentFolder IsNot Nothing Then LoadThumbnails()
            End Set
        End Property

        Public Property View As ExpListView
            Get
                Return viewStyle
            End Get
            Set(ByVal value As ExpListView)
                viewStyle = value
                If value = ExpListView.Tile Then
                    list.View = System.Windows.Forms.View.Tile
                    If currentFolder IsNot Nothing Then LoadThumbnails()
                Else
                    list.View = System.Windows.Forms.View.Details
                End If
            End Set
        End Property

        Public Property Multiselect As Boolean
            Get
                Return list.MultiSelect
            End Get
            Set(ByVal value As Boolean)
                list.MultiSelect = value
            End Set
        End Property

        Public ReadOnly Property ExpListItems As List(Of ExpListItem)
            Get
                Dim items As New List(Of ExpListItem)
                For Each item As ExpListItem In list.Items
                    items.Add(item)
                Next
                Return items
            End Get
        End Property

        Public ReadOnly Property SelectedListItems As List(Of ExpListItem)
            Get
                Dim items As New List(Of ExpListItem)
                For Each item As ExpListItem In list.SelectedItems
                    items.Add(item)
                Next
                Return items
            End Get
        End Property

        Public ReadOnly Property ExpListGroups As ListViewGroupCollection
            Get
                Return list.Groups
            End Get
        End Property

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            ' Deferred until the message loop runs, so the settings made in the form's Load apply.
            If currentFolder Is Nothing Then BeginInvoke(New MethodInvoker(AddressOf ShowFirstFolder))
        End Sub

        Private Sub ShowFirstFolder()
            If currentFolder Is Nothing Then ShowFolder(ExpTree.ExistingFolderOf(startDir))
        End Sub

        Private Sub ShowFolder(ByVal folder As String)
            currentFolder = folder
            FillFolderBox()
            RaiseEvent SelectedFolderChanged(Me, EventArgs.Empty)
            FillList()
        End Sub

        Private Sub FillFolderBox()
            fillingFolderBox = True
            folderBox.Items.Clear()
            Dim starts As New List(Of ExpTree.StartDir)
            starts.Add(rootDir)
            For Each dir As ExpTree.StartDir In [Enum].GetValues(GetType(ExpTree.StartDir))
                If dir <> rootDir Then starts.Add(dir)
            Next
            For Each dir As ExpTree.StartDir In starts
                Dim folder As String = ExpTree.FolderOf(dir)
                If folder <> "" AndAlso Directory.Exists(folder) Then folderBox.Items.Add(New ExpComboItem(dir.ToString(), folder))
            Next
            For Each drive As String In Directory.GetLogicalDrives()
                folderBox.Items.Add(New ExpComboItem(drive, drive))
            Next
            Dim chain As New List(Of DirectoryInfo)
            Dim d As New DirectoryInfo(currentFolder)
            While d IsNot Nothing
                chain.Insert(0, d)
                d = d.Parent
            End While
            For i As Integer = 0 To chain.Count - 1
                Dim text As String = If(i = 0, chain(i).FullName, New String(" "c, 2 * i) & chain(i).Name)
                folderBox.Items.Add(New ExpComboItem(text, chain(i).FullName))
            Next
            folderBox.SelectedIndex = folderBox.Items.Count - 1
            fillingFolderBox = False
        End Sub

        Private Sub FillList()
            Dim wanted As New List(Of String)
            For Each ext As String In extensions
                wanted.Add(ext.TrimStart("."c).ToLowerInvariant())
            Next
            Dim entries As New List(Of String)
            Try
                Dim folders() As String = Directory.GetDirectories(currentFolder)
                Array.Sort(folders, StringComparer.CurrentCultureIgnoreCase)
                entries.AddRange(folders)
                Dim files() As String = Directory.GetFiles(currentFolder)
                Array.Sort(files, StringComparer.CurrentCultureIgnoreCase)
                For Each f As String In files
                    If wanted.Count = 0 OrElse wanted.Contains(System.IO.Path.GetExtension(f).TrimStart("."c).ToLowerInvariant()) Then entries.Add(f)
                Next
            Catch ex As Exception When TypeOf ex Is IOException Or TypeOf ex Is UnauthorizedAccessException
                ' An unreadable folder is listed as empty.
            End Try

            list.BeginUpdate()
            list.Items.Clear()
            list.Groups.Clear()
            list.ShowGroups = False
            groupedColumn = Nothing
            thumbnails.Images.Clear()
            thumbnailsLoaded = False
            For Each entry As String In entries
                ' An entry that can't be read back by its name (under MONO_IOMAP, a name with "\")
                ' is left out like a hidden one.
                Dim attributes As FileAttributes = FileAttributes.Hidden
                Try
                    attributes = System.IO.File.GetAttributes(entry)
                Catch ex As IOException
                End Try
                If (attributes And FileAttributes.Hidden) = 0 Then list.Items.Add(MakeItem(New CShItem(entry)))
            Next
            list.EndUpdate()
            If viewStyle = ExpListView.Tile Then LoadThumbnails()
            RaiseEvent ItemsAdded(Me, New ExpList.ExpListItemsAddedEventArgs())
        End Sub

        ''' <summary>An item with one text per column, in the order of Columns.</summary>
        Private Function MakeItem(ByVal shItem As CShItem) As ExpListItem
            Dim item As New ExpListItem(shItem)
            If columnList.Count = 0 Then item.Text = System.IO.Path.GetFileName(shItem.Path)
            For i As Integer = 0 To columnList.Count - 1
                Dim value As String = ColumnValue(columnList(i).ColumnType, shItem)
                If i = 0 Then item.Text = value Else item.SubItems.Add(value)
            Next
            Return item
        End Function

        Private Function ColumnValue(ByVal type As ExpListColumnType, ByVal shItem As CShItem) As String
            Dim isFolder As Boolean = shItem.IsFolder
            Dim info As FileSystemInfo
            If isFolder Then info = New DirectoryInfo(shItem.Path) Else info = New FileInfo(shItem.Path)
            Select Case type
                Case ExpListColumnType.Name
                    Return info.Name
                Case ExpListColumnType.Type
                    If isFolder Then Return "File folder"
                    Return (info.Extension.TrimStart("."c).ToUpperInvariant() & " File").Trim()
                Case ExpListColumnType.Size
                    If isFolder Then Return ""
                    Return Math.Ceiling(CType(info, FileInfo).Length / 1024).ToString() & " KB"
                Case ExpListColumnType.ModifiedDate
                    Return info.LastWriteTime.ToString("g")
                Case ExpListColumnType.CreationDate
                    Return info.CreationTime.ToString("g")
                Case ExpListColumnType.Path
                    Return info.FullName
                Case Else
                    ' A custom column is filled in by the owner.
                    Return ""
            End Select
        End Function

        ''' <summary>Thumbnails of the picture files, for the tile view.</summary>
        Private Sub LoadThumbnails()
            Dim side As Integer = Math.Max(16, Math.Min(256, list.TileSize.Height - 8))
            If thumbnails.ImageSize.Width <> side Then
                thumbnails.ImageSize = New System.Drawing.Size(side, side)
                thumbnailsLoaded = False
            End If
            If thumbnailsLoaded Then Exit Sub
            list.BeginUpdate()
            thumbnails.Images.Clear()
            For Each item As ExpListItem In list.Items
                item.ImageKey = ""
                If Not item.CShItem.IsFolder Then
                    Dim thumb As Image = MakeThumbnail(item.CShItem.Path, side)
                    If thumb IsNot Nothing Then
                        thumbnails.Images.Add(item.CShItem.Path, thumb)
                        item.ImageKey = item.CShItem.Path
                    End If
                End If
            Next
            list.EndUpdate()
            thumbnailsLoaded = True
        End Sub

        ''' <summary>The picture scaled into a side x side square; Nothing if the file is no picture.</summary>
        Private Shared Function MakeThumbnail(ByVal file As String, ByVal side As Integer) As Image
            Try
                Using fs As New FileStream(file, FileMode.Open, FileAccess.Read), picture As Image = Image.FromStream(fs)
                    Dim scale As Double = Math.Min(side / picture.Width, side / picture.Height)
                    Dim w As Integer = Math.Max(1, CInt(picture.Width * scale))
                    Dim h As Integer = Math.Max(1, CInt(picture.Height * scale))
                    Dim thumb As New Bitmap(side, side)
                    Using g As Graphics = Graphics.FromImage(thumb)
                        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        g.DrawImage(picture, (side - w) \ 2, (side - h) \ 2, w, h)
                    End Using
                    Return thumb
                End Using
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>Rebuilds the column headers, and the items when a folder is listed.</summary>
        Friend Sub ColumnsChanged()
            list.Columns.Clear()
            For Each column As ExpListColumn In columnList
                list.Columns.Add(New ColumnHeader())
                ColumnChanged(column)
            Next
            If currentFolder IsNot Nothing Then FillList()
        End Sub

        Friend Sub ColumnChanged(ByVal column As ExpListColumn)
            Dim index As Integer = columnList.IndexOf(column)
            If index < 0 Or index >= list.Columns.Count Then Exit Sub
            Dim header As ColumnHeader = list.Columns(index)
            header.Text = column.Text
            header.TextAlign = column.TextAlign
            header.Width = If(column.Visible, column.Width, 0)
        End Sub

        Private Sub folderBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles folderBox.SelectedIndexChanged
            If fillingFolderBox Then Exit Sub
            Dim entry As ExpComboItem = CType(folderBox.SelectedItem, ExpComboItem)
            If entry IsNot Nothing AndAlso entry.Path <> currentFolder AndAlso Directory.Exists(entry.Path) Then ShowFolder(entry.Path)
        End Sub

        Private Sub upButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles upButton.Click
            If currentFolder Is Nothing Then Exit Sub
            Dim parent As DirectoryInfo = Directory.GetParent(currentFolder)
            If parent IsNot Nothing Then ShowFolder(parent.FullName)
        End Sub

        Private Sub list_ItemActivate(ByVal sender As Object, ByVal e As EventArgs) Handles list.ItemActivate
            If list.SelectedItems.Count = 0 Then Exit Sub
            Dim item As ExpListItem = CType(list.SelectedItems(0), ExpListItem)
            If item.CShItem.IsFolder Then ShowFolder(item.CShItem.Path)
        End Sub

        Private Sub list_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles list.SelectedIndexChanged
            RaiseEvent SelectedListIndexChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub list_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles list.ColumnClick
            Dim column As ExpListColumn = columnList(e.Column)
            list.BeginUpdate()
            list.Groups.Clear()
            If column Is groupedColumn Then
                groupedColumn = Nothing
                list.ShowGroups = False
            Else
                groupedColumn = column
                If Not column.CustomGrouping Then
                    For Each item As ExpListItem In list.Items
                        Dim key As String = item.SubItems(e.Column).Text
                        If column.ColumnType = ExpListColumnType.Name And key <> "" Then key = key.Substring(0, 1).ToUpper()
                        If list.Groups(key) Is Nothing Then list.Groups.Add(key, If(key = "", "-", key))
                        item.Group = list.Groups(key)
                    Next
                End If
                list.ShowGroups = True
                RaiseEvent Group(Me, New ExpList.ExpListGroupEventArgs(column))
            End If
            list.EndUpdate()
        End Sub

        Private Sub columnMenu_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles columnMenu.Opening
            columnMenu.Items.Clear()
            For Each column As ExpListColumn In columnList
                Dim entry As New ToolStripMenuItem(If(column.Text <> "", column.Text, column.Name))
                entry.Checked = column.Visible
                entry.Tag = column
                AddHandler entry.Click, AddressOf ColumnEntry_Click
                columnMenu.Items.Add(entry)
            Next
            e.Cancel = columnList.Count = 0
        End Sub

        Private Sub ColumnEntry_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim column As ExpListColumn = CType(CType(sender, ToolStripMenuItem).Tag, ExpListColumn)
            column.Visible = Not column.Visible
        End Sub
    End Class

    ''' <summary>A folder picker, over the standard folder dialog (which places itself).</summary>
    Public Class BrowseForFolder
        Inherits Component

        Public Property StartLocation As FormStartPosition = FormStartPosition.CenterParent
        Public Property SelectedPath As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Function ShowDialog() As DialogResult
            Using dialog As New FolderBrowserDialog
                dialog.SelectedPath = SelectedPath
                Dim result As DialogResult = dialog.ShowDialog()
                If result = DialogResult.OK Then SelectedPath = dialog.SelectedPath
                Return result
            End Using
        End Function
    End Class

    ''' <summary>
    ''' A file picker, over the standard open file dialog. That dialog draws its own list and places
    ''' itself, so Columns, RootDirectory, StartLocation and ViewStyle are only kept.
    ''' SelectedFilterIndex counts from 0.
    ''' </summary>
    Public Class OpenFileDialog
        Inherits Component

        Private ReadOnly columnList As New ExpListColumnCollection(Nothing)

        Public Property Filter As String = ""
        Public Property SelectedFilterIndex As Integer
        Public Property RootDirectory As ExpTree.StartDir
        Public Property StartUpDirectory As ExpTree.StartDir
        Public Property StartLocation As FormStartPosition = FormStartPosition.CenterParent
        Public Property ViewStyle As ExpListView
        Public Property FileName As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Columns As ExpListColumnCollection
            Get
                Return columnList
            End Get
        End Property

        ''' <summary>
        ''' Takes Filter and SelectedFilterIndex, and with includeFileName also FileName, from the
        ''' columns of those names in the first row of the first table; missing ones are left as they are.
        ''' </summary>
        Public Sub LoadState(ByVal state As DataSet, ByVal includeFileName As Boolean)
            If state.Tables.Count = 0 OrElse state.Tables(0).Rows.Count = 0 Then Exit Sub
            Dim table As DataTable = state.Tables(0)
            Dim row As DataRow = table.Rows(0)
            If table.Columns.Contains("Filter") Then Filter = row("Filter").ToString()
            If table.Columns.Contains("SelectedFilterIndex") Then SelectedFilterIndex = CInt(row("SelectedFilterIndex"))
            If includeFileName And table.Columns.Contains("FileName") Then FileName = row("FileName").ToString()
        End Sub

        Public Function ShowDialog() As DialogResult
            Using dialog As New System.Windows.Forms.OpenFileDialog
                dialog.Filter = Filter
                dialog.FilterIndex = SelectedFilterIndex + 1
                Dim folder As String = ""
                If FileName <> "" Then folder = System.IO.Path.GetDirectoryName(FileName)
                If folder = "" OrElse Not Directory.Exists(folder) Then folder = ExpTree.ExistingFolderOf(StartUpDirectory)
                dialog.InitialDirectory = folder
                Dim result As DialogResult = dialog.ShowDialog()
                If result = DialogResult.OK Then
                    FileName = dialog.FileName
                    SelectedFilterIndex = dialog.FilterIndex - 1
                End If
                Return result
            End Using
        End Function
    End Class

End Namespace
