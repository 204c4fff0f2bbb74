Partial Class SplashScreenMwwExpress
    Inherits System.Windows.Forms.Form


    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBox1 As PictureBox
End Class
