' Looks up localized strings through a ResourceManager whose name joins a base name and a form
' name, and offers shared helpers that pass calls through to color, RSD and scan library methods.
' The constructor keeps the base name and assembly so that setFormName can rebuild the manager for
' another form while the stored culture stays in place, and setCi changes the culture used by
' later lookups.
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
      ' The manager name is baseName & "." & formName, so "App.Res" and "Main" give
      ' "App.Res.Main".
      myResourceMngr = New ResourceManager(baseName & "." & formName, assembly)
      Me.baseName = baseName
      Me.resourceAssembly = assembly
      Me.culture = vci
      Me.myResourceMngr.IgnoreCase = True
   End Sub

   Public Sub setFormName(ByVal formName As String)
      ' A new manager starts case-sensitive, so IgnoreCase must be set again.
      Me.myResourceMngr = New ResourceManager(Me.baseName & "." & formName, Me.resourceAssembly)
      Me.myResourceMngr.IgnoreCase = True
   End Sub

#End Region

#Region "GetRessource"
   Public Function GetDataRsx(ByVal nameData As String) As String
      Try
         ' Callers get Nothing both for a missing key and for any exception thrown here.
         Return Me.myResourceMngr.GetString(nameData, Me.culture)
      Catch ex As Exception
         Return Nothing
      End Try
   End Function

#End Region

   Public Sub setCi(ByVal vci As CultureInfo)
      Me.culture = vci
   End Sub

   Friend Shared Function ColorFromRgb(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Color
      ' The three-argument overload gives alpha 255; any component outside 0–255 throws
      ' ArgumentException.
      Return Color.FromArgb(red, green, blue)
   End Function

   Friend Shared Function GetRsdValue(ByVal rsd As LibRsd.RsdDocument, ByVal key1 As Integer, ByVal key2 As Integer) As String
      Return rsd.gsf()
   End Function

   Friend Shared Sub InitMultiPageScan(ByVal scanDoc As Projet2LibScan.ScanViewDoc, ByVal withFeeder As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
      scanDoc.ScanMultiPagesDoc_Init(withFeeder)
   End Sub

   Friend Shared Function ReadTiffImage(ByVal imgDoc As Projet2LibScan.ImgDoc, ByVal filePath As String, ByVal paperSize As String, ByRef image As Byte(), ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
      Return imgDoc.getImgTiff(filePath, paperSize, image)
   End Function
End Class
