' Stand-in for the Interop Forms Toolkit helpers (namespace Microsoft.InteropFormTools) that the
' ActiveX UserControls of parts 001 and 004 call; the toolkit is served by no registry. Only the
' members those controls call are here, written from their callers.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Namespace Microsoft.InteropFormTools

    ''' <summary>The registry entries that mark a COM class as an ActiveX control.</summary>
    Public NotInheritable Class ComRegistration
        Private Shared ReadOnly ControlKeys As String() = {"Control", "MiscStatus", "TypeLib", "Version"}

        Private Shared Function ClassKey(t As Type) As String
            Return "CLSID\" & t.GUID.ToString("B").ToUpperInvariant()
        End Function

        Public Shared Sub RegisterControl(t As Type)
            Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey(ClassKey(t))
                key.CreateSubKey("Control").Close()
                Using misc As RegistryKey = key.CreateSubKey("MiscStatus")
                    ' OLEMISC_RECOMPOSEONRESIZE | CANTLINKINSIDE | INSIDEOUT | ACTIVATEWHENVISIBLE | SETCLIENTSITEFIRST
                    misc.SetValue("", "131457")
                End Using
                Using typeLib As RegistryKey = key.CreateSubKey("TypeLib")
                    Dim libId As GuidAttribute = DirectCast(Attribute.GetCustomAttribute(t.Assembly, GetType(GuidAttribute)), GuidAttribute)
                    typeLib.SetValue("", If(libId Is Nothing, t.Assembly.GetName().Name, "{" & libId.Value.ToUpperInvariant() & "}"))
                End Using
                Using version As RegistryKey = key.CreateSubKey("Version")
                    Dim v As Version = t.Assembly.GetName().Version
                    version.SetValue("", v.Major & "." & v.Minor)
                End Using
            End Using
        End Sub

        Public Shared Sub UnregisterControl(t As Type)
            Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey(ClassKey(t), True)
                If key Is Nothing Then Return
                For Each name As String In ControlKeys
                    key.DeleteSubKeyTree(name, False)
                Next
            End Using
            Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey(ClassKey(t))
                If key.SubKeyCount = 0 AndAlso key.ValueCount = 0 Then Registry.ClassesRoot.DeleteSubKey(ClassKey(t))
            End Using
        End Sub
    End Class

    Public NotInheritable Class ActiveXControlHelpers
        ' The system colour of each COLOR_* index (OLE colour &H800000nn); Empty where none.
        Private Shared ReadOnly SystemColors As KnownColor() = {
            KnownColor.ScrollBar, KnownColor.Desktop, KnownColor.ActiveCaption, KnownColor.InactiveCaption,
            KnownColor.Menu, KnownColor.Window, KnownColor.WindowFrame, KnownColor.MenuText,
            KnownColor.WindowText, KnownColor.ActiveCaptionText, KnownColor.ActiveBorder, KnownColor.InactiveBorder,
            KnownColor.AppWorkspace, KnownColor.Highlight, KnownColor.HighlightText, KnownColor.Control,
            KnownColor.ControlDark, KnownColor.GrayText, KnownColor.ControlText, KnownColor.InactiveCaptionText,
            KnownColor.ControlLightLight, KnownColor.ControlDarkDark, KnownColor.ControlLight, KnownColor.InfoText,
            KnownColor.Info, 0, KnownColor.HotTrack, KnownColor.GradientActiveCaption,
            KnownColor.GradientInactiveCaption, KnownColor.MenuHighlight, KnownColor.MenuBar}

        ''' <summary>An OLE colour: &amp;H00BBGGRR, or &amp;H800000nn for system colour nn.</summary>
        Public Shared Function GetOleColorFromColor(color As Color) As Integer
            If color.IsSystemColor Then
                Dim index As Integer = Array.IndexOf(SystemColors, color.ToKnownColor())
                If index >= 0 Then Return &H80000000 Or index
            End If
            Return color.R Or (CInt(color.G) << 8) Or (CInt(color.B) << 16)
        End Function

        Public Shared Function GetColorFromOleColor(oleColor As Integer) As Color
            If (oleColor And &HFF000000) = &H80000000 Then
                Dim index As Integer = oleColor And &HFFFFFF
                If index < SystemColors.Length AndAlso SystemColors(index) <> 0 Then Return Color.FromKnownColor(SystemColors(index))
            End If
            Return Color.FromArgb(oleColor And &HFF, (oleColor >> 8) And &HFF, (oleColor >> 16) And &HFF)
        End Function

        ''' <summary>The control lost focus: the form holding it validates, as it does for its own controls.</summary>
        Public Shared Sub HandleFocus(control As UserControl)
            Dim form As Form = control.ParentForm
            If form IsNot Nothing AndAlso Not control.ContainsFocus Then form.Validate()
        End Sub

        ''' <summary>Hooks handler to the LostFocus of the control and of every control inside it.</summary>
        Public Shared Sub WireUpHandlers(control As Control, handler As EventHandler)
            AddHandler control.LostFocus, handler
            For Each child As Control In control.Controls
                WireUpHandlers(child, handler)
            Next
        End Sub
    End Class

    Public NotInheritable Class Win32Constants
        Public Const WM_DESTROY As Integer = &H2
        Public Const WM_SETFOCUS As Integer = &H7
        Public Const WM_LBUTTONDOWN As Integer = &H201
        Public Const WM_RBUTTONDOWN As Integer = &H204
        Public Const WM_PARENTNOTIFY As Integer = &H210
    End Class
End Namespace
