' Stand-ins for the Janus EditControls (buttons, check boxes, radio buttons, progress bar) on the
' Windows Forms controls; the visual style is only kept.
Namespace Janus.Windows.UI

    Public Enum VisualStyle
        Standard
        Office2003
    End Enum

End Namespace

Namespace Janus.Windows.EditControls

    Public Class UIButton
        Inherits Button

        Public Property VisualStyle As UI.VisualStyle

        Public WriteOnly Property Icon As Icon
            Set(ByVal value As Icon)
                Image = value.ToBitmap
                TextImageRelation = TextImageRelation.ImageBeforeText
            End Set
        End Property
    End Class

    Public Class UICheckBox
        Inherits CheckBox

        Public Property VisualStyle As UI.VisualStyle
    End Class

    Public Class UIRadioButton
        Inherits RadioButton

        Public Property VisualStyle As UI.VisualStyle
    End Class

    Public Class UIProgressBar
        Inherits ProgressBar

        Public Property VisualStyle As UI.VisualStyle
    End Class

End Namespace
