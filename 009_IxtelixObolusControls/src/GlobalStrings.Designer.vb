Option Strict On
Option Explicit On

''' <summary>
''' Typed access to the texts of the GlobalStrings resource that the code names with NameOf. The
''' names are the resource keys; ResMngr reads the same resource.
''' </summary>
<Global.Microsoft.VisualBasic.HideModuleName()>
Friend Module GlobalStrings

    Friend ReadOnly Property Appearance As String
        Get
            Return ResMngr.Get(NameOf(Appearance))
        End Get
    End Property

    Friend ReadOnly Property Layout As String
        Get
            Return ResMngr.Get(NameOf(Layout))
        End Get
    End Property

    Friend ReadOnly Property ControlDesignNodesOboApp As String
        Get
            Return ResMngr.Get(NameOf(ControlDesignNodesOboApp))
        End Get
    End Property

    Friend ReadOnly Property ControlDesignNodesDesignNodesDescription As String
        Get
            Return ResMngr.Get(NameOf(ControlDesignNodesDesignNodesDescription))
        End Get
    End Property

    Friend ReadOnly Property ControlDesignNodesSelectedDesignNodeDescription As String
        Get
            Return ResMngr.Get(NameOf(ControlDesignNodesSelectedDesignNodeDescription))
        End Get
    End Property

    Friend ReadOnly Property ControlSelNodesDiffFilterDescription As String
        Get
            Return ResMngr.Get(NameOf(ControlSelNodesDiffFilterDescription))
        End Get
    End Property

    Friend ReadOnly Property ControlDesignNodesIsTreeDescription As String
        Get
            Return ResMngr.Get(NameOf(ControlDesignNodesIsTreeDescription))
        End Get
    End Property

    Friend ReadOnly Property ControlDesignNodesgrpDesNodesVisibleDescription As String
        Get
            Return ResMngr.Get(NameOf(ControlDesignNodesgrpDesNodesVisibleDescription))
        End Get
    End Property

    Friend ReadOnly Property ControlDesNodesEmptyValueDescription As String
        Get
            Return ResMngr.Get(NameOf(ControlDesNodesEmptyValueDescription))
        End Get
    End Property

    Friend ReadOnly Property ControlDesignNodesTitleDescription As String
        Get
            Return ResMngr.Get(NameOf(ControlDesignNodesTitleDescription))
        End Get
    End Property

    Friend ReadOnly Property ControlDesignNodesTitleDefaultValue As String
        Get
            Return ResMngr.Get(NameOf(ControlDesignNodesTitleDefaultValue))
        End Get
    End Property

End Module
