' Stand-in for Add-in Express (AddinExpress.MSO): the add-in module base, the ribbon, command
' bar, main menu and keyboard-shortcut components and the Project application events that the
' add-in declares. It draws nothing itself: the program that plays Microsoft Project
' (stubs/ProjectHost) reads these components, shows a button for each and raises their events.
Imports System.ComponentModel

Namespace AddinExpress.MSO

    Public Enum ADXOfficeHostApp
        ohaMSProject = 256
    End Enum

    Public Enum ADXRibbons
        adxRbMsProject = 16384
    End Enum

    Public Enum ADXRibbonXControlSize
        adxRibbonXControlSizeRegular = 0
        adxRibbonXControlSizeLarge = 1
    End Enum

    Public Enum ADXMsoButtonStyle
        adxMsoButtonAutomatic = 0
        adxMsoButtonIcon = 1
        adxMsoButtonCaption = 2
        adxMsoButtonIconAndCaption = 3
    End Enum

    Public Interface IRibbonControl
        ReadOnly Property Id As String
    End Interface

    ''' <summary>The base of the add-in: the host sets HostApplication when it loads the module.</summary>
    Public Class ADXAddinModule
        Inherits Component

        Private Shared mCurrent As ADXAddinModule
        Private mHost As Object

        Public Sub New()
            mCurrent = Me
        End Sub

        Public Shared ReadOnly Property CurrentInstance As ADXAddinModule
            Get
                Return mCurrent
            End Get
        End Property

        Public ReadOnly Property HostApplication As Object
            Get
                Return mHost
            End Get
        End Property

        Public Property AddinName As String
        Public Property HandleShortcuts As Boolean
        Public Property [Namespace] As String
        Public Property RegisterForAllUsers As Boolean
        Public Property SupportedApps As ADXOfficeHostApp

        Public Overridable Function GetContainer() As IContainer
            Return Nothing
        End Function

        Public Overridable Sub UninstallControls()
        End Sub

        ''' <summary>Called by the host when it loads the add-in.</summary>
        Public Sub ConnectHost(ByVal app As Object)
            mHost = app
            mCurrent = Me
        End Sub

        ''' <summary>
        ''' ADXRegister and ADXUnregister do nothing in this stub. In Add-in Express, they write and
        ''' remove the registry entries that make the Office host load the add-in.
        ''' </summary>
        Public Shared Sub ADXRegister(ByVal t As System.Type)
        End Sub

        Public Shared Sub ADXUnregister(ByVal t As System.Type)
        End Sub
    End Class

    ''' <summary>Base of the components that live in the module's container.</summary>
    Public MustInherit Class ADXComponent
        Inherits Component

        Protected Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property Caption As String = ""
        Public Property Enabled As Boolean = True
        Public ReadOnly Property Controls As New List(Of ADXComponent)
    End Class

    Public MustInherit Class ADXRibbonControl
        Inherits ADXComponent
        Implements IRibbonControl

        Protected Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Id As String = "" Implements IRibbonControl.Id
        Public Property ImageMso As String = ""
        Public Property ImageTransparentColor As System.Drawing.Color
        Public Property Ribbons As ADXRibbons
        Public Property Size As ADXRibbonXControlSize
        Public Property ScreenTip As String = ""
        Public Property InsertAfterIdMso As String = ""
        Public Property [Shared] As Boolean

        Public Event OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean)

        ''' <summary>Raised by the host when the user clicks the control.</summary>
        Public Sub DoClick()
            ' The pressed argument is always False here. In Add-in Express, it carries a toggle
            ' button's new state.
            RaiseEvent OnClick(Me, Me, False)
        End Sub
    End Class

    Public Class ADXRibbonTab
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonGroup
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonButton
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonSplitButton
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonMenu
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public MustInherit Class ADXCommandBarControl
        Inherits ADXComponent

        Protected Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property ControlTag As String = ""
        Public Property ImageTransparentColor As System.Drawing.Color
        Public Property UpdateCounter As Integer
        Public Property Temporary As Boolean
        Public Property BeginGroup As Boolean
        Public Property BeforeID As Integer
    End Class

    Public Class ADXCommandBarPopup
        Inherits ADXCommandBarControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXCommandBarButton
        Inherits ADXCommandBarControl

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Image As Integer = -1
        Public Property ImageList As System.Windows.Forms.ImageList
        Public Property Style As ADXMsoButtonStyle
        Public Property TooltipText As String = ""

        Public Event Click(ByVal sender As Object)

        ''' <summary>Raised by the host when the user clicks the button.</summary>
        Public Sub DoClick()
            RaiseEvent Click(Me)
        End Sub
    End Class

    Public Class ADXCommandBar
        Inherits ADXCommandBarControl

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property CommandBarName As String = ""
        Public Property CommandBarTag As String = ""
        Public Property SupportedApps As ADXOfficeHostApp
    End Class

    Public Class ADXMainMenu
        Inherits ADXCommandBar

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property SupportedApp As ADXOfficeHostApp
    End Class

    Public Class ADXKeyboardShortcut
        Inherits ADXComponent

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property ShortcutText As String = ""
        Public Property SupportedApps As ADXOfficeHostApp

        Public Event Action(ByVal sender As Object)

        ''' <summary>Raised by the host when the user presses the shortcut.</summary>
        Public Sub DoAction()
            RaiseEvent Action(Me)
        End Sub
    End Class

    ''' <summary>The Project application events, raised by the host.</summary>
    Public Class ADXProjectAppEvents
        Inherits ADXComponent

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Event WindowActivate(ByVal sender As Object, ByVal hostObj As Object)
        Public Event ApplicationBeforeClose(ByVal sender As Object, ByVal info As Object)

        Public Sub DoWindowActivate(ByVal window As Object)
            RaiseEvent WindowActivate(Me, window)
        End Sub

        Public Sub DoApplicationBeforeClose()
            RaiseEvent ApplicationBeforeClose(Me, Nothing)
        End Sub
    End Class

End Namespace
