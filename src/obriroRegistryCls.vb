' Keeps one string per registry value under a current-user key: the constructor reads the stored
' value into pVal, Value exposes that cached copy, and SaveStateInfo writes straight to the
' registry.
Imports Microsoft.Win32

Public Class obriroRegistryCls 
  Private pVal As String
  Private KeyName As String
  Private ValueName As String

  Public Sub New(ByVal RegistryKeyName As String, ByVal RegistryValueName As String)
    KeyName = RegistryKeyName
    ValueName = RegistryValueName
    GetStateInfo()
  End Sub

  Public Property Value() As String
    Get
      Value = pVal
    End Get
    Set(ByVal Val As String)
      pVal = Val
    End Set
  End Property

  Public Sub SaveStateInfo(ByVal Val2 As String)
    Dim RegKey As RegistryKey
    ' CreateSubKey opens the key or creates it if absent, so saving works before any value exists.
    RegKey = Registry.CurrentUser.CreateSubKey(KeyName)
    ' Writes only to the registry; Value keeps its old value until set.
    RegKey.SetValue(ValueName, Val2)
    RegKey.Close()
  End Sub

  Public Sub GetStateInfo()
    Dim RegKey As RegistryKey = Registry.CurrentUser
    Dim Val As Object

    Try
      RegKey = RegKey.OpenSubKey(KeyName)
      Val = RegKey.GetValue(ValueName)
      pVal = Val
      RegKey.Close()

    Catch ex As Exception
      ' Reached on any failure, such as an absent subkey, where OpenSubKey yields Nothing and
      ' GetValue then throws.
      pVal = "" 'default values...

    End Try
  End Sub

End Class
