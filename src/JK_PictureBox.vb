''' <summary>
''' Exposes the inner picture box's size mode, image location and image, and the label's text and
''' visibility, as properties of the control. Each property is read and written straight through to
''' the child control. Changing the label's visibility also resizes the picture box. When the label
''' is hidden, the picture grows down to the label's bottom edge. When the label is shown, the
''' picture shrinks so it ends one bottom margin above the label's top.
''' </summary>
Public Class JK_PictureBox

#Region "--------------------- Właściwości PictureBox i Label -----------------------"

    Public Property PictureBox_SizeMode As Windows.Forms.PictureBoxSizeMode
        Get
            Return Me.PictureBox.SizeMode
        End Get
        Set(value As Windows.Forms.PictureBoxSizeMode)
            Me.PictureBox.SizeMode = value
        End Set
    End Property

    ''' <summary>
    ''' Setting a location makes the picture box load its image from that path, so this property and
    ''' PictureBox_Image both change what is shown.
    ''' </summary>
    Public Property PictureBox_ImageLocation As String
        Get
            Return Me.PictureBox.ImageLocation
        End Get
        Set(value As String)
            Me.PictureBox.ImageLocation = value
        End Set
    End Property

    Public Property PictureBox_Image As Image
        Get
            Return Me.PictureBox.Image
        End Get
        Set(value As Image)
            Me.PictureBox.Image = value
        End Set
    End Property

    Public Property Label_Text As String
        Get
            Return Me.Label.Text
        End Get
        Set(value As String)
            Me.Label.Text = value
        End Set
    End Property

    Public Property Label_Visible As Boolean
        Get
            Return Me.Label.Visible
        End Get
        Set(value As Boolean)
            Me.Label.Visible = value
            ' With the designer layout, hiding gives 94 + 17 - 3 = 108. Showing gives 94 - 3 - 3 = 88,
            ' the designer height; the last 3 is the picture's bottom margin.
            If value = False Then
                'Powiększenie PictureBox do nieużywanego Label.
                Me.PictureBox.Height = Me.Label.Top + Me.Label.Height - Me.PictureBox.Top
            Else
                'Zmniejszenie PictureBox o wysokość Label.
                Me.PictureBox.Height = Me.Label.Top - Me.PictureBox.Top - Me.PictureBox.Margin.Bottom
            End If
        End Set
    End Property

#End Region ' Właściwości PictureBox i Label

End Class
