' Reads and writes program settings as string values under HKEY_CURRENT_USER\SOFTWARE\VB and VBA
' Program Settings\vnMSX\Setting. The integer and string accessors both go through GetSetting and
' SaveSetting. Integers are written as unpadded decimal text and read back with Val.
Imports Microsoft.Win32

Namespace REG
Module basRegistry

    Function giGetRegistry(ByVal RegKey As String) As Integer
        Dim i As Integer
        ' An absent or non-numeric value parses as 0.
        i = FN.basFunction.giVal(GetSetting("vnMSX", "Setting", RegKey, ""))
        giGetRegistry = i

    End Function
    Function gsGetRegistry(ByVal RegKey As String) As String
        Dim s As String
        s = FN.basFunction.gsTrim(GetSetting("vnMSX", "Setting", RegKey, ""))
        gsGetRegistry = s

    End Function
    Sub giUpdateRegistry(ByVal RegKey As String, ByVal RegVal As Integer)
        ' A width of 0 makes gsCStr return the plain decimal digits without padding.
        Call SaveSetting("vnMSX", "Setting", RegKey, FN.basFunction.gsCStr(RegVal, 0))
    End Sub
    Sub gsUpdateRegistry(ByVal RegKey As String, ByVal RegVal As String)
        Call SaveSetting("vnMSX", "Setting", RegKey, RegVal)
    End Sub

    Function GetSetting(ByVal appName As String, ByVal section As String, ByVal key As String, ByVal sDefault As String) As String
        ' Returns the stored text trimmed, and asks Registry.GetValue for "" when the named value
        ' is missing under an existing key.
        Dim skey As String = FN.basFunction.gsTrim(CStr(Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\VB and VBA Program Settings\" & appName & "\" & section, key, "")))
        Return skey
    End Function

    Sub SaveSetting(ByVal appName As String, ByVal section As String, ByVal key As String, ByVal setting As String)
        ' Registry.SetValue creates the key path if it does not exist and stores the setting as a
        ' string value.
        Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\VB and VBA Program Settings\" & appName & "\" & section, key, setting)
    End Sub
End Module
End Namespace
