Imports System.Globalization
Imports System.Reflection
Imports System.Resources
Public Class DataRsx
   Private myResourceMngr As ResourceManager
   Private baseName As String
   Private resourceAssembly As Assembly
   Private culture As CultureInfo

#Region "New"
   Public Sub New(ByVal baseName As String, ByVal formName As String, ByVal assembly As Assembly, ByVal vci As CultureInfo)
      ' The resource name joins both parts with a dot, so "Projet3" and "Main" read
      ' "Projet3.Main".
      myResourceMngr = New ResourceManager(baseName & "." & formName, assembly)
      Me.baseName = baseName
      Me.resourceAssembly = assembly
      Me.culture = vci
      Me.myResourceMngr.IgnoreCase = True
   End Sub

   Public Sub setFormName(ByVal formName As String)
      Me.myResourceMngr = New ResourceManager(Me.baseName & "." & formName, Me.resourceAssembly)
   End Sub

#End Region

#Region "GetRessource"
   ''' <summary>
   ''' Returns Nothing both when the entry is absent and when the lookup throws, such as for missing
   ''' resources or a null name, so callers cannot tell these cases apart.
   ''' </summary>
   Public Function GetDataRsx(ByVal nameData As String) As String
      Try
         Return Me.myResourceMngr.GetString(nameData, Me.culture)
      Catch ex As Exception
         Return Nothing
      End Try
   End Function

#End Region

   Public Sub setCi(ByVal vci As CultureInfo)
      Me.culture = vci
   End Sub
End Class
