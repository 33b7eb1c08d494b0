' Stand-in for the DevComponents.DotNetBar controls that Form1 uses, which no registry serves here.
' The form, progress bar and button are the plain Windows Forms ones; the style members only keep
' what they are given, as the Metro drawing belongs to a renderer that is not rebuilt.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevComponents.DotNetBar
    Public Enum eStyle
        Metro
    End Enum

    Public Enum eCornerType
        Square
    End Enum

    Public Enum eButtonColor
        OrangeWithBackground
    End Enum

    Public Enum eDotNetBarStyle
        Metro
    End Enum

    Public Class StyleManager
        Inherits Component
        Public Property ManagerStyle As eStyle
        Public Property MetroColorParameters As Metro.ColorTables.MetroColorGeneratorParameters

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
    End Class

    Public Class ButtonX
        Inherits Button
        Public Property ColorTable As eButtonColor
        Public Property Style As eDotNetBarStyle
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Metro
    Public Class MetroForm
        Inherits Form
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Metro.ColorTables
    Public Class MetroColorGeneratorParameters
        Public ReadOnly Property CanvasColor As Color
        Public ReadOnly Property BaseColor As Color

        Public Sub New(canvasColor As Color, baseColor As Color)
            Me.CanvasColor = canvasColor
            Me.BaseColor = baseColor
        End Sub
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Controls
    Public Class BoxStyle
        Public Property CornerType As eCornerType
    End Class

    Public Class ProgressBarX
        Inherits ProgressBar
        Public ReadOnly Property BackgroundStyle As New BoxStyle
    End Class
End Namespace
