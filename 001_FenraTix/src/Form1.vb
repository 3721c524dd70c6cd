Option Strict Off
Option Explicit On


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent has to run first. Until it does, every WithEvents control field is
    ''' Nothing and none of its Handles events are wired.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub


#Region "================================================================================ Form_Load"

    ' =====================================================
	Dim OldWindowState As System.Windows.Forms.FormWindowState
	Friend NormalPlacement, OldPlacement As Rectangle
	'
	Dim SlotErrors As Boolean = False
	Dim UserDataLinesWithErrors As String = ""
	Dim UserDataKeywordsIndex As Integer
	''' <summary>
	''' The separator entries repeat the same dash string, so searching by value always finds the
	''' first one. Only their position tells them apart.
	''' </summary>
	Dim UserDataKeywords() As String = New String() {"---------------------", "Nome", "Cognome", "Nascita", "---------------------", " Testo libero", "---------------------"}
	'
#End Region


	Dim oldx, oldy As Integer
	Dim EditDeltaTime As Boolean
	Dim InertialType As Integer
	Dim InertialSpeed As Single
    Dim InertialLastTime As Date

    Friend InputAppsType As Integer
    Friend OutputAppsType As Integer

    ' ----------------------------------------------------------
    '                       Colors
    ' ----------------------------------------------------------

    Dim Color1 As Color = Color.FromArgb(250, 100, 0)
    Dim Color2 As Color = Color.FromArgb(250, 200, 0)
    Dim Color3 As Color = Color.FromArgb(150, 250, 50)

    ' ----------------------------------------------------------
    '                       Panels Layout
    ' ----------------------------------------------------------

    Dim PanelHeight(7) As Integer

End Class
