''' <summary>
''' The icons and the serial label's image, embedded in the program.
''' </summary>
Public Module ImageResources

    ''' <summary>
    ''' The form icon and the run button's picture while stopped.
    ''' </summary>
    Public ReadOnly Property Normal As Icon
        Get
            Return New Icon(GetType(ImageResources).Assembly.GetManifestResourceStream("CursorAssist.Normal.ico"))
        End Get
    End Property

    ''' <summary>
    ''' The run button's picture while running.
    ''' </summary>
    Public ReadOnly Property Run As Icon
        Get
            Return New Icon(GetType(ImageResources).Assembly.GetManifestResourceStream("CursorAssist.Run.ico"))
        End Get
    End Property

    Public ReadOnly Property SerialTag As Image
        Get
            Return Image.FromStream(GetType(ImageResources).Assembly.GetManifestResourceStream("CursorAssist.SerialTag.png"))
        End Get
    End Property

End Module
