' Stand-in for the maker's control library of the device (QuerieCF_Objs): its label and date
' picker, on the framework's own Label and DateTimePicker.
Namespace Global.QuerieCF_Objs

    Public Class Q_Label
        Inherits Label

        Public Property TextAlignment() As ContentAlignment
            Get
                Return TextAlign
            End Get
            Set(ByVal value As ContentAlignment)
                TextAlign = value
            End Set
        End Property
    End Class

    Public Class Querie_DTPicker

        Public Enum DateTimePickerFormat
            [Short] = Windows.Forms.DateTimePickerFormat.Short
            Custom = Windows.Forms.DateTimePickerFormat.Custom
        End Enum

        Public Class Q_DateTimePicker
            Inherits DateTimePicker

            Public Shadows Property Format() As DateTimePickerFormat
                Get
                    Return MyBase.Format
                End Get
                Set(ByVal value As DateTimePickerFormat)
                    If CustomFormat Is Nothing Then CustomFormat = Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern
                    MyBase.Format = value
                End Set
            End Property
        End Class

    End Class

End Namespace
