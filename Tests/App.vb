''' <summary>
''' The app's default form instances (My.Forms), the ones its own code opens and reads.
''' </summary>
Module App
    ReadOnly Property Form1 As EldaTia.Form1
        Get
            Return EldaTia.My.MyProject.Forms.Form1
        End Get
    End Property
    ReadOnly Property Form2 As EldaTia.Form2
        Get
            Return EldaTia.My.MyProject.Forms.Form2
        End Get
    End Property
    ReadOnly Property Form3 As EldaTia.Form3
        Get
            Return EldaTia.My.MyProject.Forms.Form3
        End Get
    End Property
    ReadOnly Property Form4 As EldaTia.Form4
        Get
            Return EldaTia.My.MyProject.Forms.Form4
        End Get
    End Property
    ReadOnly Property Form5 As EldaTia.Form5
        Get
            Return EldaTia.My.MyProject.Forms.Form5
        End Get
    End Property
    ReadOnly Property Form6 As EldaTia.Form6
        Get
            Return EldaTia.My.MyProject.Forms.Form6
        End Get
    End Property
    ReadOnly Property Form7 As EldaTia.Form7
        Get
            Return EldaTia.My.MyProject.Forms.Form7
        End Get
    End Property
    ReadOnly Property Form8 As EldaTia.Form8
        Get
            Return EldaTia.My.MyProject.Forms.Form8
        End Get
    End Property
    ReadOnly Property Form12 As EldaTia.Form12
        Get
            Return EldaTia.My.MyProject.Forms.Form12
        End Get
    End Property
End Module
