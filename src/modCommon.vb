' Holds the state shared across the application: the settings object, favorites and currently
' selected text source, plus the display names for each source. It also builds the welcome and
' page-not-found texts, whose color markers sit between pipe characters as a name or an R,G,B
' triple.
Imports PocketSettings

Module modCommon

    Public ApplicationName As String = "PocketText 1.54"
    Public ApplicationSettings As New Settings
    Public Favorites As New Favorites
    ''' <summary>
    ''' Defaults to Dutch_NOS, the enum's zero value, until assigned.
    ''' </summary>
    Public CurrentSource As TextSources

	Public Enum TextSources
		Dutch_NOS
        Swedish_SVT
        Italian_RAI
        Finish_YLE
		Czech
	End Enum

	''' <summary>
	''' Unknown values fall back to the Dutch name, matching the settings dialog's default source.
	''' </summary>
	Public Function TextSourceToName(ByVal ts As TextSources) As String

		Select Case ts
			Case TextSources.Dutch_NOS
				Return "NOS Text (Dutch)"
            Case TextSources.Italian_RAI
                Return "RAI Text (Italian)"
            Case TextSources.Swedish_SVT
                Return "SVT Text (Swedish)"
            Case TextSources.Finish_YLE
                Return "YLE Text (Finish)"
			Case TextSources.Czech
				Return "České Televize (Czech)"
			Case Else
				Return "NOS Text (Dutch)"
		End Select

	End Function

    ''' <summary>
    ''' Each channel is zero-padded to three digits, so (5, 120, 255) becomes "005,120,255".
    ''' </summary>
    Public Function ColorToString(ByVal MyColor As System.Drawing.Color) As String
        Return MyColor.R.ToString("000") & "," & MyColor.G.ToString("000") & "," & MyColor.B.ToString("000")
    End Function

    ''' <summary>
    ''' Module fields initialize in textual order, so ApplicationName is already set here; the
    ''' system caption color is captured once, at initialization.
    ''' </summary>
    Private strWelcome As String = "|" & ColorToString(System.Drawing.SystemColors.ActiveCaption) & "|***************************************" & _
        Chr(10) & " " & Chr(10) & "|white|            " & ApplicationName & Chr(10) & "|" & ColorToString(System.Drawing.SystemColors.ActiveCaption) & "| " & _
        Chr(10) & "***************************************" & Chr(10) & " " & Chr(10) & "|white|  By J. Doe" & Chr(10) & _
        "     j.doe@example.com" & Chr(10) & "|" & ColorToString(System.Drawing.SystemColors.ActiveCaption) & "| " & Chr(10) & " " & Chr(10) & " " & Chr(10) & " " & Chr(10) & " " & Chr(10) & " " & Chr(10) & " " & Chr(10) _
         & " " & Chr(10) & " " & Chr(10) & " " & Chr(10) & " " & Chr(10) & " " & Chr(10) & " " & Chr(10) & " " & Chr(10) & " " & Chr(10) & "***************************************"

    Public ReadOnly Property WelcomeText() As String
        Get
            Return strWelcome
        End Get
    End Property

    ''' <summary>
    ''' The {0} placeholder receives the page text from getPageNotFoundText.
    ''' </summary>
    Private str404 As String = "|" & ColorToString(System.Drawing.SystemColors.ActiveCaption) & "|***************************************" & _
        Chr(10) & " " & Chr(10) & "|white| 404 - Page {0} could not be found." & Chr(10) & _
        "|" & ColorToString(System.Drawing.SystemColors.ActiveCaption) & _
        "| " & Chr(10) & "***************************************"

    Public Function getPageNotFoundText(ByVal Page As Integer, ByVal Subpage As Integer) As String

        ' A subpage of zero or less means no subpage: page 100 gives "100", while page 100 with
        ' subpage 2 gives "100/2".
        If Subpage <= 0 Then
            Return String.Format(str404, Page.ToString)
        Else
            Return String.Format(str404, Page.ToString & "/" & Subpage.ToString)
        End If

    End Function


End Module
