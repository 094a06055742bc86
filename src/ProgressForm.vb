''' <summary>
''' Puts a title, a status line and a progress bar in a window with no control box, driven through
''' four properties. The Load handler clears the title and text, sets Maximum to 100 and Value to 0,
''' so values set before the form is first shown are overwritten. Set Maximum before Value.
''' </summary>
Public Class ProgressForm
    Inherits System.Windows.Forms.Form

    Private Sub ProgressForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = String.Empty
        Me.ProgressBar.Maximum = 100
        Me.ProgressBar.Value = 0
        Me.MessageTextBox.Text = String.Empty
    End Sub

    Public Property Maximum() As Integer
        Get
            Return Me.ProgressBar.Maximum
        End Get
        Set(ByVal value As Integer)
            Me.ProgressBar.Maximum = value
        End Set
    End Property

    Public Property Value() As Integer
        Get
            Return Me.ProgressBar.Value
        End Get
        Set(ByVal value As Integer)
            ' A value above Maximum is ignored and the bar keeps its previous value. For example,
            ' with Maximum 100, setting 150 leaves the bar unchanged.
            If Me.ProgressBar.Maximum >= value Then Me.ProgressBar.Value = value
        End Set
    End Property

    Public Property MessageText() As String
        Get
            Return Me.MessageTextBox.Text
        End Get
        Set(ByVal value As String)
            Me.MessageTextBox.Text = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

End Class
