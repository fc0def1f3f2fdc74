' Exposes a Windows Forms SaveFileDialog to COM clients through one dialog object that the
' constructor creates and every property forwards to. Callers set the options, call ShowDialog,
' then read FileName and FilterIndex back from the same instance. Because the dialog lives as long
' as this wrapper, settings and the last chosen file name carry over into later ShowDialog calls.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

<ComClass(cCommonDialogHelperSave.ClassId, cCommonDialogHelperSave.InterfaceId, cCommonDialogHelperSave.EventsId)> _
Public Class cCommonDialogHelperSave
#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its com interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "965482E2-FA9C-4da3-9D4D-3BF9242D6F80"
    Public Const InterfaceId As String = "8B0255CD-4992-4fbf-B4BF-9ABC35207153"
    Public Const EventsId As String = "D3E884E2-B4A6-4515-ABC9-0A46FBBE9014"
#End Region

    ''' <summary>
    ''' Created once in New and never replaced, so every property reads and writes this single
    ''' dialog's state.
    ''' </summary>
    Private m_SaveFileDialog As SaveFileDialog

    Public Sub New()
        m_SaveFileDialog = New SaveFileDialog
    End Sub

#Region " Exposed Methods and Properties "
    Public Property DefaultExt() As String
        Get
            Return m_SaveFileDialog.DefaultExt
        End Get
        Set(ByVal Value As String)
            m_SaveFileDialog.DefaultExt = Value
        End Set
    End Property

    ''' <summary>
    ''' The dialog expects description and pattern pairs separated by vertical bars, such as "Text
    ''' files|*.txt|All files|*.*". A string with an odd number of parts makes the dialog throw
    ''' ArgumentException when it is assigned here.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return m_SaveFileDialog.Filter
        End Get
        Set(ByVal Value As String)
            m_SaveFileDialog.Filter = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return m_SaveFileDialog.Title
        End Get
        Set(ByVal Value As String)
            m_SaveFileDialog.Title = Value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return m_SaveFileDialog.FileName
        End Get
        Set(ByVal Value As String)
            m_SaveFileDialog.FileName = Value
        End Set
    End Property

    Public Property InitialDirectory() As String
        Get
            Return m_SaveFileDialog.InitialDirectory
        End Get
        Set(ByVal Value As String)
            m_SaveFileDialog.InitialDirectory = Value
        End Set
    End Property

    ''' <summary>
    ''' FilterIndex is one-based, so with the two-pair filter above, 2 selects the "All files"
    ''' entry. After the dialog closes, it reports which entry the user chose.
    ''' </summary>
    Public Property FilterIndex() As Integer
        Get
            Return m_SaveFileDialog.FilterIndex
        End Get
        Set(ByVal Value As Integer)
            m_SaveFileDialog.FilterIndex = Value
        End Set
    End Property

    Public Property AddExtension() As Boolean
        Get
            Return m_SaveFileDialog.AddExtension
        End Get
        Set(ByVal Value As Boolean)
            m_SaveFileDialog.AddExtension = Value
        End Set
    End Property

    Public Property CheckFileExists() As Boolean
        Get
            Return m_SaveFileDialog.CheckFileExists
        End Get
        Set(ByVal value As Boolean)
            m_SaveFileDialog.CheckFileExists = value
        End Set
    End Property

    Public Property CheckPathExists() As Boolean
        Get
            Return m_SaveFileDialog.CheckPathExists
        End Get
        Set(ByVal value As Boolean)
            m_SaveFileDialog.CheckPathExists = value
        End Set
    End Property

    Public Property RestoreDirectory() As Boolean
        Get
            Return m_SaveFileDialog.RestoreDirectory
        End Get
        Set(ByVal value As Boolean)
            m_SaveFileDialog.RestoreDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' With CreatePrompt on, choosing a name that does not exist yet asks the user to confirm
    ''' creating it. OverwritePrompt below asks the same for a name that already exists.
    ''' </summary>
    Public Property CreatePrompt() As Boolean
        Get
            Return m_SaveFileDialog.CreatePrompt
        End Get
        Set(ByVal value As Boolean)
            m_SaveFileDialog.CreatePrompt = value
        End Set
    End Property

    Public Property OverwritePrompt() As Boolean
        Get
            Return m_SaveFileDialog.OverwritePrompt
        End Get
        Set(ByVal value As Boolean)
            m_SaveFileDialog.OverwritePrompt = value
        End Set
    End Property

    Public Property ValidateNames() As Boolean
        Get
            Return m_SaveFileDialog.ValidateNames
        End Get
        Set(ByVal value As Boolean)
            m_SaveFileDialog.ValidateNames = value
        End Set
    End Property

    Public Property ShowHelp() As Boolean
        Get
            Return m_SaveFileDialog.ShowHelp
        End Get
        Set(ByVal Value As Boolean)
            m_SaveFileDialog.ShowHelp = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the DialogResult enum as its integer value, so COM callers need no .NET enum type.
    ''' OK comes back as 1 and Cancel as 2, and FileName holds the user's choice only after a result
    ''' of 1.
    ''' </summary>
    Public Function ShowDialog() As Integer
        Return m_SaveFileDialog.ShowDialog()
    End Function

#End Region
End Class
