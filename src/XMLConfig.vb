Imports System.Data
Imports System.Xml
Imports System.IO

#Region " XML Configuration "
''' <summary>
''' Holds settings as key/value rows in the first table of a DataSet, read from and written to
''' XMLPath.
''' </summary>
Public Class XMLConfig
    Private Const XML_Suffix As String = ".cfg"
    Private _XMLPath As String                          '-- XML Path
    Private _AppPath As String                          '-- Application path
    Private _ExeName As String                          '-- Filename of current exe
    Private _ds As New DataSet                          '-- DataSet holding config
    Enum YesNoEnum                                      '-- Used for XML import
        Yes
        No
    End Enum

#Region " Private Methods "
    '-- Initialize the DataSet
    Private Sub InitializeDataset()
        _ds.DataSetName = _ExeName.ToLower()
        _ds.Tables.Add("appSettings")
        _ds.Tables(0).Columns.Add("key", GetType(String))
        _ds.Tables(0).Columns.Add("value", GetType(String))
    End Sub
    '-- Used for initializing
    Private Sub _New(ByVal LoadXML As YesNoEnum)

    End Sub
#End Region

#Region " Constructor "
    Public Sub New()
        _New(YesNoEnum.No)
    End Sub

    Public Sub New(ByVal LoadXML As YesNoEnum)
        _New(LoadXML)
    End Sub

    Public Sub New(ByVal XMLPath As String, Optional ByVal LoadXML As YesNoEnum = YesNoEnum.No)
        Me.XMLPath = XMLPath
        _New(LoadXML)
    End Sub
#End Region

#Region " XML Reading and Writing "
    '-- Reads the selected XML file into the DataSet
    Public Sub LoadXML()
        Try
            ' Clearing first keeps a reload from adding the file's rows to the ones already held.
            _ds.Clear()
            ' InferSchema builds the tables and columns from the file itself.
            _ds.ReadXml(_XMLPath, XmlReadMode.InferSchema)

        Catch ex As Exception
            Throw New Exception("Unable to load " & _XMLPath & ".")
        End Try
    End Sub
    '-- Writes the current DataSet into an XML file
    Public Sub SaveXML()
        Try
            _ds.WriteXml(_XMLPath)

        Catch
            Throw New Exception("Could not save to " & _XMLPath & ".")
        End Try
    End Sub
#End Region

#Region " Properties "

    Default Public Property Value(ByVal Key As String) As String
        '-- Returns the Value of the specified Key
        Get
            ' Tables(0) must exist before any key access, or this fails.
            Dim _dv As New DataView(_ds.Tables(0))
            Dim _RowIndex As Integer = -1

            With _dv
                .Sort = "key"
                ' Keys are stored upper-cased and trimmed, so " theme " and "THEME" reach the same
                ' row.
                _RowIndex = .Find(Key.ToUpper.Trim)
            End With

            If _RowIndex > -1 Then
                Return _dv(_RowIndex)("value")
            Else
                ' A missing key throws rather than returning an empty or default value.
                Throw New Exception("Cannot find the specified key.")
            End If
        End Get

        '-- Saves the Value of the specified Key
        Set(ByVal Value As String)
            Dim _dv As New DataView(_ds.Tables(0))
            Dim _RowIndex As Integer = -1

            With _dv
                .Sort = "key"
                _RowIndex = .Find(Key.ToUpper.Trim)
            End With

            If _RowIndex = -1 Then              '-- Create a new Key and Value
                ' The array order must match the columns, key first, then value.
                Dim Row() As String = {Key.ToUpper.Trim, Value}
                _ds.Tables(0).Rows.Add(Row)
            Else                                              '-- Replace the existing Key and Value
                ' Rewriting the key keeps the stored form upper-cased and trimmed.
                _dv(_RowIndex)("key") = Key.ToUpper.Trim
                _dv(_RowIndex)("value") = Value
            End If
        End Set
    End Property

    Public Function KeyCount() As Integer
        '-- Returns the total number of Keys
        Return _ds.Tables(0).Rows.Count
    End Function

    Public Property XMLPath() As String
        '-- Returns the XML Path
        Get
            Return _XMLPath
        End Get

        '-- Sets the XML Path
        Set(ByVal Value As String)
            _XMLPath = Value
        End Set
    End Property

#End Region
#Region "Other methodes"

    Public Sub Clear()
        '-- Deletes all Keys
        _ds.Tables(0).Rows.Clear()
    End Sub
    Public Sub ResetXMLPath()
        ' _AppPath is joined with no separator, so "C:\App\" gives "C:\App\Config.cfg".
        _XMLPath = _AppPath & "Config" & XML_Suffix
    End Sub
    Public Sub Remove(ByVal Key As String)
        Dim _dv As New DataView(_ds.Tables(0))
        Dim _RowIndex As Integer = -1

        With _dv
            .Sort = "key"
            _RowIndex = .Find(Key.ToUpper.Trim)
        End With

        If _RowIndex > -1 Then
            ' Delete marks the row deleted, so WriteXml leaves it out of the saved file.
            _dv(_RowIndex).Delete()
        Else
            Throw New Exception("Cannot find the specified key.")
        End If
    End Sub
    Public Function GetDataTable() As DataTable
        '-- Returns the DataTable
        Return _ds.Tables(0)
    End Function
#End Region
End Class

#End Region
