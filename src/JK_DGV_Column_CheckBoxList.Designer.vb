<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class JK_DGV_Column_CheckBoxList
    Inherits System.Windows.Forms.DataGridViewColumn

    'Override 'Dispose' to clean up the component list
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    Private _DisplayMember As String
    Public Property DisplayMember() As String
        Get
            Return _DisplayMember
        End Get
        Set(ByVal value As String)
            _DisplayMember = value
            JK_DGV_Column_ComboBox.Ustaw_Liste_W_Komorkach(Me, _DataSource, _DisplayMember, _ValueMember)
        End Set
    End Property

    Private _ValueMember As String
    Public Property ValueMember() As String
        Get
            Return _ValueMember
        End Get
        Set(ByVal value As String)
            _ValueMember = value
            JK_DGV_Column_ComboBox.Ustaw_Liste_W_Komorkach(Me, _DataSource, _DisplayMember, _ValueMember)
        End Set
    End Property

    Private _DataSource As Object
    Public Property DataSource() As Object
        Get
            Return _DataSource
        End Get
        Set(ByVal value As Object)
            _DataSource = value
            JK_DGV_Column_ComboBox.Ustaw_Liste_W_Komorkach(Me, _DataSource, _DisplayMember, _ValueMember)
        End Set
    End Property

    Private _SelectedText As String
    Public Property SelectedText() As String
        Get
            Return _SelectedText
        End Get
        Set(ByVal value As String)
            _SelectedText = value
        End Set
    End Property

    Private _DropDownWidth As Integer
    Public Property DropDownWidth() As Integer
        Get
            Return _DropDownWidth
        End Get
        Set(ByVal value As Integer)
            _DropDownWidth = value
        End Set
    End Property

    Public Sub New()
        MyBase.New(New JK_DGV_CheckBoxList_Cell)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell

        Get

            Return MyBase.CellTemplate

        End Get

        Set(ByVal value As System.Windows.Forms.DataGridViewCell)

            If Not value Is Nothing AndAlso _
                Not GetType(JK_DGV_CheckBoxList_Cell).IsAssignableFrom(value.[GetType]()) Then

                Throw New InvalidCastException("Must be an CheckBoxList")

            End If

            MyBase.CellTemplate = value

        End Set

    End Property

End Class
