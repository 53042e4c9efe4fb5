' Caches one named value from a subkey of the current user's registry hive. Construction loads the
' value, Value reads or changes only the cache, and SaveStateInfo writes a given string straight
' to the registry without updating the cache.
Imports Microsoft.Win32

Public Class yzrRegistryCls
   Private pVal As String
   Private KeyName As String
   Private ValueName As String

   Public Sub New(ByVal RegistryKeyName As String, ByVal RegistryValueName As String)
      MyBase.New()

      KeyName = RegistryKeyName
      ValueName = RegistryValueName

      ' Reads the stored value at construction, so Value holds it right after New.
      GetStateInfo()

   End Sub

   Public Property Value() As String
      Get
         Return pVal
      End Get
      Set(ByVal Value As String)
         pVal = Value
      End Set
   End Property

   Public Sub SaveStateInfo(ByVal NewValue As String)
      Dim rgKey As RegistryKey

      ' CreateSubKey opens the key, or creates it if it is absent.
      rgKey = Registry.CurrentUser.CreateSubKey(KeyName)
      rgKey.SetValue(ValueName, NewValue)
      rgKey.Close()

   End Sub

   Public Sub GetStateInfo()
      Dim rgKey As RegistryKey = Registry.CurrentUser
      Dim rgVal As Object

      Try
         rgKey = rgKey.OpenSubKey(KeyName)
         rgVal = rgKey.GetValue(ValueName)
         pVal = CType(rgVal, String)
         rgKey.Close()
      Catch
         ' A missing key makes OpenSubKey return Nothing, so GetValue throws and control ends up
         ' here.
         pVal = ""
      End Try
   End Sub
End Class
