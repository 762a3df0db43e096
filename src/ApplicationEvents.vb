Namespace My

    Partial Friend Class MyApplication

        ' Mono's Windows Forms opens the X display here, before the single-instance check, after which opening it now and then failed.
        Shared Sub New()
            Dim underlined As Boolean = SystemInformation.MenuAccessKeysUnderlined
        End Sub
    End Class
End Namespace
