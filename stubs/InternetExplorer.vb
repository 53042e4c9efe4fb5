' Stand-in for Internet Explorer (ProgId InternetExplorer.Application), not to be had here.
' Navigate keeps the URL; making the window visible hands that URL to the desktop browser through
' xdg-open (Debian's xdg-utils).
Namespace InternetExplorer
    <System.Runtime.InteropServices.ProgId("InternetExplorer.Application")>
    Public Class Application
        Public Property FullScreen As Boolean
        Public Property ToolBar As Boolean
        Public Property MenuBar As Boolean
        Public ReadOnly Property Busy As Boolean = False
        Private LocationURL As String
        Private Shown As Boolean

        ''' <summary>Nothing to close: the page reaches the desktop browser only when Visible is set.</summary>
        Public Sub Quit()
        End Sub

        Public Sub Navigate(ByVal URL As String)
            LocationURL = URL
        End Sub

        Public Property Visible As Boolean
            Get
                Return Shown
            End Get
            Set(ByVal value As Boolean)
                Shown = value
                If value AndAlso LocationURL <> "" Then Process.Start(New ProcessStartInfo("xdg-open", """" & LocationURL & """") With {.UseShellExecute = False})
            End Set
        End Property
    End Class
End Namespace
