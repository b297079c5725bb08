' Keeps a list of favourite teletext pages, each a page number with a description, and stores it
' as Favorites.xml in the folder of the running assembly. The constructor sets the file path and
' an empty list. Load replaces the list from the file and sorts it through FavoriteComparer. Add,
' Remove and Clear edit the list and raise a changed flag. Save rewrites the whole file only when
' that flag is set, in the favorites/page layout with nr and description attributes that Load
' reads back.
Imports System.IO
Imports System.Reflection
Imports System.Xml

Public Class FavoriteComparer
    Implements IComparer(Of Favorites.Favorite)

    ''' <summary>
    ''' Orders favourites by page number alone, so two entries for the same page compare equal and
    ''' may end up in either order after a sort.
    ''' </summary>
    Public Function Compare(ByVal x As Favorites.Favorite, ByVal y As Favorites.Favorite) As Integer Implements System.Collections.Generic.IComparer(Of Favorites.Favorite).Compare
        If x.PageNr < y.PageNr Then
            Return -1
        End If

        If x.PageNr = y.PageNr Then
            Return 0
        End If

        If x.PageNr > y.PageNr Then
            Return 1
        End If
    End Function
End Class

Public Class Favorites

    Private lstFavorites As List(Of Favorite)
    Private strFilename As String
    ''' <summary>
    ''' Set by every edit but never by Load, so a list that was only loaded is not written back by
    ''' Save.
    ''' </summary>
    Private blCollectionChanged As Boolean = False

    Public Structure Favorite
        Public PageNr As Integer
        Public Name As String

        Public Overrides Function ToString() As String
            Return Me.PageNr.ToString & " - " & Me.Name
        End Function

    End Structure

    Public ReadOnly Property Collection() As List(Of Favorite)
        Get
            Collection = lstFavorites
        End Get
    End Property

    Public Sub Add(ByVal NewFavorite As Favorite)
        lstFavorites.Add(NewFavorite)
        blCollectionChanged = True
    End Sub

    Public Sub New()
        Dim strPath As String

        ' CodeBase is a URI, so it goes through Uri.LocalPath to get a file path before its
        ' directory is taken.
        strPath = System.IO.Path.GetDirectoryName(New Uri(Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath)
        strFilename = strPath & "\Favorites.xml"

        lstFavorites = New List(Of Favorite)
    End Sub

    Public Sub Load()
        Dim newFavorite As Favorite

        Try
            Dim myDoc As New XmlDocument()

            If IO.File.Exists(strFilename) Then
                myDoc.Load(strFilename)

                Dim myPages As XmlNodeList = myDoc.SelectNodes("/favorites/page")

                ' The list is cleared only when the file exists; with no file the current entries
                ' stay and are just sorted.
                lstFavorites.Clear()

                For Each myPage As XmlNode In myPages
                    newFavorite = New Favorite
                    newFavorite.Name = myPage.Attributes("description").Value
                    ' The nr attribute is converted implicitly to Integer. A missing attribute or
                    ' a non-numeric value throws, and the catch below then keeps the entries added
                    ' before the bad one.
                    newFavorite.PageNr = myPage.Attributes("nr").Value
                    lstFavorites.Add(newFavorite)
                Next
            End If

            Sort()
        Catch ex As Exception
            ' Some error occured, just do not add the favorites. 
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first entry with this page number, or a default Favorite with PageNr 0 and Name
    ''' Nothing when none matches.
    ''' </summary>
    Public Function Find(ByVal PageNr As Integer) As Favorite
        For Each fvrFavorite As Favorite In lstFavorites
            If fvrFavorite.PageNr.Equals(PageNr) Then
                Find = fvrFavorite
                Exit For
            End If
        Next
    End Function

    Public Sub Sort()
        lstFavorites.Sort(New FavoriteComparer)
    End Sub

    ''' <summary>
    ''' Matches on the ToString form, so the caller passes text such as "101 - News", and only the
    ''' first match is removed.
    ''' </summary>
    Public Function Remove(ByVal Favorite As String) As Boolean
        Dim blFound As Boolean = False
        Dim fvrCurrentFavorite As Favorite

        For Each fvrCurrentFavorite In lstFavorites
            If fvrCurrentFavorite.ToString.Equals(Favorite) Then
                blFound = True
                Exit For
            End If
        Next

        If blFound Then
            lstFavorites.Remove(fvrCurrentFavorite)
            blCollectionChanged = True
            Return True
        Else
            Return False
        End If
    End Function

    Public Function Clear() As Boolean
        lstFavorites.Clear()
        blCollectionChanged = True
    End Function
    ''' <summary>
    ''' When nothing has changed, the file is left alone and the result is False.
    ''' </summary>
    Public Function Save() As Boolean
        Dim xtw As XmlTextWriter
        Dim fvrCurrentFavorite As Favorite

        If blCollectionChanged Then
            xtw = New XmlTextWriter(strFilename, System.Text.Encoding.Default)
            xtw.WriteStartDocument()
            xtw.WriteStartElement("favorites")

            For Each fvrCurrentFavorite In lstFavorites
                xtw.WriteStartElement("page")
                xtw.WriteAttributeString("nr", fvrCurrentFavorite.PageNr.ToString)
                xtw.WriteAttributeString("description", fvrCurrentFavorite.Name)
                xtw.WriteEndElement()
            Next

            xtw.WriteEndElement()
            xtw.Flush()
            xtw.Close()
            Save = True
        End If
    End Function

End Class
