Namespace My
    ''' <summary>
    ''' Stand-in for the one member of My.Application the game uses: the program's folder.
    ''' (My.Application needs Windows Forms, which .NET on Linux lacks.)
    ''' </summary>
    <HideModuleName>
    Friend Module MyProject
        Friend ReadOnly Property Application As New MyApplication
    End Module

    Partial Friend Class MyApplication
        Public ReadOnly Property Info As New AppInfo
    End Class

    Friend Class AppInfo
        Public ReadOnly Property DirectoryPath As String = AppContext.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
    End Class
End Namespace
