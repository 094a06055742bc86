''' <summary>
''' COM Class to Interact with Sage 50
''' </summary>
<ComClass("EBC77927-1964-46d8-9F5E-1569922EA125", "7E375ED8-E59E-4ce3-9FCA-E8B315FE430B", "809CC139-05DF-4e36-A6D3-D99B3E9646DC")> _
Public NotInheritable Class ComWindowHost
    Implements IDisposable
    ' Member variable declaration.
    Dim m_oForm As FolderBrowserForm
    Private _disposed As Boolean = False
    Public Sub New()
        ' Code required by COM to make a new instance.
        MyBase.New()
        ' The form is created here so the properties and MoveRelativeTo can be used before Execute
        ' shows it.
        m_oForm = New FolderBrowserForm
    End Sub
    'Exposing the following API
    ' -Dispose
    ' -Execute()
    ' -DocumentPath Property
    ' -DocumentFile Property
    ' -Title Property
    ' -MoveRelativeTo()
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub
    Private Sub Dispose(ByVal disposing As Boolean)
        If Not Me._disposed Then
            ' Only an explicit Dispose call closes the form, and a repeated call does nothing.
            If disposing Then
                m_oForm.Close()
            End If
            Me._disposed = True
        End If
    End Sub
    Public Function Execute() As Short
        Me.m_oForm.ShowDialog()
        ' The dialog result is not passed on; callers always get 1.
        Return 1%
    End Function
    Public Property DocumentFile() As String
        Get
            Return m_oForm.GetCompPathDir
        End Get
        Set(ByVal Value As String)
            Dim strDocumentFile As String = Value
            ' Appends the first suffix unless the name already ends with either suffix. A Nothing
            ' value throws here.
            If strDocumentFile.EndsWith(StringTable.GetString(1208429051)) Or strDocumentFile.EndsWith(StringTable.GetString(1208444872)) Then
                'Do nothing
            Else
                strDocumentFile += StringTable.GetString(1208429051)
            End If
            m_oForm.SetCompPath(strDocumentFile)
        End Set
    End Property
    Public Property Title() As String
        Get
            Return Me.m_oForm.GetCompName
        End Get
        Set(ByVal Value As String)
            Me.m_oForm.SetFormName(Value)
        End Set
    End Property

    Public Property DocumentPath() As String
        Get
            Return Me.m_oForm.GetCompPath
        End Get
        Set(ByVal Value As String)
            Me.m_oForm.SetLocation(Value)
        End Set
    End Property
    ''' <summary>
    ''' Public Set Method to Position the Form Window.
    ''' </summary>
    ''' <param name="hWnd">Provides the hWnd Handle of the Window to Position the Form against</param>
    ''' <param name="intHoriztontalOffset">Provides the Horizontal Offset from the hWnd Handle</param>
    ''' <param name="intVerticalOffset">Provides the Vertical Offset from the hWnd Handle</param>
    Public Sub MoveRelativeTo(ByVal hWnd As IntPtr, ByVal intHoriztontalOffset As Integer, ByVal intVerticalOffset As Integer)
        Dim objPosition As NativeMethods.WindowRect = Nothing
        NativeMethods.GetWindowRect(hWnd, objPosition)
        ' Offsets are added to the target window's screen corner, e.g. Left 100, Top 50 with
        ' offsets 10, 20 places the form at 110, 70.
        Dim intHorizontal As Integer = objPosition.Left + intHoriztontalOffset
        Dim intVertical As Integer = objPosition.Top + intVerticalOffset
        Me.m_oForm.SetLeftTop(intHorizontal, intVertical)
    End Sub

End Class
