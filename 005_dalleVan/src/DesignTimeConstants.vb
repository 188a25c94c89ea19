' Marks the assembly as security-transparent under level 2 security rules. It also holds
' assembly-qualified type names as string constants for the ribbon serializer, its base serializer
' and the ribbon designer.
Imports System.Security

<Assembly: SecurityTransparent(), Assembly: SecurityRules(SecurityRuleSet.Level2, SkipVerificationInFullTrust:=True)> 

#Region "Version Dependent Constants"

Friend Module DesignTimeConstants

    Public Const RibbonTypeSerializer As String = "Microsoft.VisualStudio.Tools.Office.Ribbon.Serialization.RibbonTypeCodeDomSerializer, Microsoft.VisualStudio.Tools.Office.Designer, Version=10.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"

    ''' <summary>
    ''' This name carries only the assembly's simple name, with no version, culture or public key
    ''' token.
    ''' </summary>
    Public Const RibbonBaseTypeSerializer As String = "System.ComponentModel.Design.Serialization.TypeCodeDomSerializer, System.Design"

    Public Const RibbonDesigner As String = "Microsoft.VisualStudio.Tools.Office.Ribbon.Design.RibbonDesigner, Microsoft.VisualStudio.Tools.Office.Designer, Version=10.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"

End Module

#End Region
