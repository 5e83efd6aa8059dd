Namespace WinForms
    Partial Public Class Invoice
        ' The allocation options of opsOptions, by their DataValue (see Invoice.Designer).
        Private Enum OptionTypes As Byte
            AllChargesasOne = 1
            ProductivityHours = 3
        End Enum
    End Class
End Namespace
