' Persists a window's position, size, topmost flag, background colour, state and font size as
' per-user settings through ApplicationSettingsBase. Each property reads and writes the base
' indexer under a key equal to its own name. The attributes give the user scope and the default
' string used when no value has been stored. The class is marked Obsolete.
Imports System.Configuration

Namespace Util.Menus
<Obsolete()>
Public Class MyUserSettings
    Inherits System.Configuration.ApplicationSettingsBase

    ''' <summary>
    ''' The indexer key must match the property name exactly, because ApplicationSettingsBase finds
    ''' the setting by that name, and an unknown name throws when the property is used.
    ''' </summary>
    <UserScopedSetting>
    <SettingsDescription("Valor de la propiedad [Left] del formulario ")>
    <DefaultSettingValue("0")>
    Property WindowLeft() As Double
        Get
            Return Convert.ToDouble(Me("WindowLeft"))
        End Get

        Set(ByVal value As Double)
            Me("WindowLeft") = value
        End Set
    End Property


    <UserScopedSetting>
    <DefaultSettingValue("0")>
    <SettingsDescription("Valor de la propiedad [Top] del formulario ")>
    Property WindowTop() As Double
        Get
            Return Convert.ToDouble(Me("WindowTop"))
        End Get

        Set(ByVal value As Double)
            Me("WindowTop") = value
        End Set
    End Property

    <UserScopedSetting>
    <DefaultSettingValue("0")>
    <SettingsDescription("Valor de la propiedad [Width] del formulario ")>
    Property WindowWidth() As Double
        Get
            Return Convert.ToDouble(Me("WindowWidth"))
        End Get

        Set(ByVal value As Double)
            Me("WindowWidth") = value
        End Set
    End Property

    <UserScopedSetting>
    <DefaultSettingValue("0")>
    <SettingsDescription("Valor de la propiedad [Height] del formulario ")>
    Property WindowHeight() As Double
        Get
            Return Convert.ToDouble(Me("WindowHeight"))
        End Get

        Set(ByVal value As Double)
            Me("WindowHeight") = value
        End Set
    End Property

    <UserScopedSetting>
    <DefaultSettingValue("False")>
    <SettingsDescription("Valor de la propiedad [TopMost] del formulario ")>
    Property WindowTopMost() As Boolean
        Get
            Return Convert.ToBoolean(Me("WindowTopMost"))
        End Get

        Set(ByVal value As Boolean)
            Me("WindowTopMost") = value
        End Set
    End Property

    <UserScopedSetting>
    <DefaultSettingValue("White")>
    <SettingsDescription("Valor de la propiedad [Background] del formulario ")>
    Property WindowBackgroundColor() As System.Windows.Media.Color
        Get
            ' The stored object is cast straight to Color, so it must already hold a Color value
            ' and not a string.
            Return CType(Me("WindowBackgroundColor"), System.Windows.Media.Color)
        End Get

        Set(ByVal value As System.Windows.Media.Color)
            Me("WindowBackgroundColor") = value
        End Set
    End Property

    <UserScopedSetting>
    <DefaultSettingValue("Normal")>
    <SettingsDescription("Valor de la propiedad [WindowState] del formulario ")>
    Property WindowState() As System.Windows.WindowState
        Get
            ' The stored object goes through CInt and then becomes a WindowState, so it must
            ' convert to Integer; the default Normal has the value 0.
            Return CType(CInt(Me("WindowState")), System.Windows.WindowState)
        End Get

        Set(ByVal value As System.Windows.WindowState)
            Me("WindowState") = value
        End Set
    End Property

    <UserScopedSetting>
    <DefaultSettingValue("10")>
    <SettingsDescription("Valor de la propiedad [FontSize] del formulario ")>
    Property WindowFontSize() As Double
        Get
            ' CDbl yields the default font size of 10 when nothing has been stored.
            Return CDbl(Me("WindowFontSize"))
        End Get

        Set(ByVal value As Double)
            Me("WindowFontSize") = value
        End Set
    End Property

End Class
End Namespace
