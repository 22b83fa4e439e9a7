#Region "NameSpaces"
Imports System.ComponentModel
Imports System.Runtime.InteropServices
#End Region

Namespace TormeRix.ShellExtensions
#Region "IconHandlerBase Class"
	''' <summary>
	''' Base Class to simplify implementation of Shell Extension:<br/>Icon Handler
	''' </summary>
	Public MustInherit Class IconHandlerBase
		Implements ComDefs.IExtractIconA, ComDefs.IExtractIconW, System.Runtime.InteropServices.UCOMIPersistFile

#Region "Member Fields"
		''' <summary>
		''' Set only by IPersistFile.Load. Explorer calls Load with the item's path before asking
		''' for its icon, so Filename is Nothing until then.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private m_FileName As String

#End Region

#Region "Overriden Methods"
		' method to get icon location
		Public MustOverride Function OnGetIconLocation(ByRef iconFile As String, ByRef iconIndex As Integer, ByVal flags As IconHandlerFlags) As IconHandlerReturnFlags

		' Extracts an icon image from the specified file.
		Public MustOverride Sub OnExtractIcon(ByVal iconFile As String, ByVal iconIndex As Integer, ByRef largeIcon As IntPtr, ByRef smallIcon As IntPtr, ByVal largeSize As Integer, ByVal smallSize As Integer)

#End Region

#Region "Constructor"
		''' <summary>
		''' Standard constructor. Does NOT do any COM registration stuff. This is done separately by the <see cref="Common.RegisterExtension" /> routine.
		''' </summary>
		Protected Sub New()
		End Sub
#End Region

#Region "Public Properties"
		''' <summary>
		''' The name of the file for which the icon handler is called for.
		''' </summary>
		Public ReadOnly Property Filename() As String
			Get
				Return m_FileName
			End Get
		End Property
#End Region

#Region "UCOMIPersistFile Implementation"
		''' <summary>
		''' Returns the CLSID of the object. Always successful. (UCOMIPersistFile)
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub UCOMIPersistFile_GetClassID(ByRef pClassID As System.Guid) Implements System.Runtime.InteropServices.UCOMIPersistFile.GetClassID
		End Sub

		''' <summary>
		''' Gets the name of the current file. Always successful. (UCOMIPersistFile)
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub UCOMIPersistFile_GetCurFile(ByRef ppszFileName As String) Implements System.Runtime.InteropServices.UCOMIPersistFile.GetCurFile
		End Sub

		''' <summary>
		''' Dirty value is always set to false. (UCOMIPersistFile)
		''' That is S_FALSE (1); S_OK (0) would mean changed.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Function UCOMIPersistFile_IsDirty() As Integer Implements System.Runtime.InteropServices.UCOMIPersistFile.IsDirty
			Return 1
		End Function

		''' <summary>
		''' Stores current filename. Always successful. (UCOMIPersistFile)
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub UCOMIPersistFile_Load(ByVal pszFileName As String, ByVal dwMode As Integer) Implements System.Runtime.InteropServices.UCOMIPersistFile.Load
			' dwMode is ignored, and a second Load replaces the stored name.
			m_FileName = pszFileName
		End Sub

		''' <summary>
		''' Not implemented. (UCOMIPersistFile)
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub UCOMIPersistFile_Save(ByVal pszFileName As String, ByVal fRemember As Boolean) Implements System.Runtime.InteropServices.UCOMIPersistFile.Save
		End Sub

		''' <summary>
		''' Not implemented. (PersistFile)
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub UCOMIPersistFile_SaveCompleted(ByVal pszFileName As String) Implements System.Runtime.InteropServices.UCOMIPersistFile.SaveCompleted
		End Sub
#End Region

#Region "IExtractIconA/W Methods"
		''' <summary>
		''' Retrieves the handles of the small and large icons associated with a file.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub ComDefs_IExtractIconA_Extract(ByVal pszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIconSize As Integer) Implements ComDefs.IExtractIconA.Extract
			' nIconSize packs the large size in the low word and the small size in the high word.
			' For &H00100020, large is &H20 = 32 and small is &H10 = 16.
			Const IconSizeMask As Integer = &HFFFF
			Const IconSizeShift As Integer = &H10000

			Dim lrgSize As Integer = nIconSize And IconSizeMask
			' Integer division by &H10000 moves the high word down, as a shift by 16 would for
			' these non-negative sizes.
			Dim smlSize As Integer = nIconSize \ IconSizeShift

			onExtractIcon(pszFile, nIconIndex, phiconLarge, phiconSmall, lrgSize, smlSize)
		End Sub

		''' <summary>
		''' Gets the location (path and index) of the icon.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Function ComDefs_IExtractIconA_GetIconLocation(ByVal uFlags As IconHandlerFlags, ByVal szIconFile As IntPtr, ByVal cchMax As Integer, ByRef piIndex As Integer) As IconHandlerReturnFlags Implements ComDefs.IExtractIconA.GetIconLocation
			Dim iLocation As String
			Dim rFlags As IconHandlerReturnFlags
			Try
				' The subclass fills iLocation and piIndex by reference. Its flags are kept unless
				' an exception replaces them.
				rFlags = onGetIconLocation(iLocation, piIndex, uFlags)

				' With no location, NotFilename tells the shell not to read an icon file and to
				' call Extract instead.
				If iLocation Is Nothing OrElse iLocation.Length = 0 Then
					rFlags = rFlags Or IconHandlerReturnFlags.NotFilename
					Return rFlags
				End If

				' The copy count is the path plus its terminator, capped at cchMax. For "C:\a.ico"
				' (8 characters) and a cchMax of 260, 9 bytes are written.
				iLocation = iLocation & Chr(0)
				' The ANSI buffer takes the path in the system's ANSI code page, where a character
				' may need more than one byte, so the bytes are counted.
				Dim ansiLocation() As Byte = System.Text.Encoding.Default.GetBytes(iLocation)
				If ansiLocation.Length < cchMax Then
					cchMax = ansiLocation.Length
				End If
				Marshal.Copy(ansiLocation, 0, szIconFile, cchMax)
			Catch ex As Exception
				' Any failure discards the subclass's flags and marks the result as per-instance,
				' not a file name and not to be cached.
				rFlags = IconHandlerReturnFlags.PerInstance Or IconHandlerReturnFlags.NotFilename Or IconHandlerReturnFlags.DontCache
			End Try

			Return rFlags
		End Function

		''' <summary>
		''' Retrieves the handles of the small and large icons associated with a file.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub ComDefs_IExtractIconW_Extract(ByVal pszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIconSize As Integer) Implements ComDefs.IExtractIconW.Extract
			Const IconSizeMask As Integer = &HFFFF
			Const IconSizeShift As Integer = &H10000

			Dim lrgSize As Integer = nIconSize And IconSizeMask
			Dim smlSize As Integer = nIconSize \ IconSizeShift

			onExtractIcon(pszFile, nIconIndex, phiconLarge, phiconSmall, lrgSize, smlSize)
		End Sub

		''' <summary>
		''' Gets the location (path and index) of the icon.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Function ComDefs_IExtractIconW_GetIconLocation(ByVal uFlags As IconHandlerFlags, ByVal szIconFile As IntPtr, ByVal cchMax As Integer, ByRef piIndex As Integer) As IconHandlerReturnFlags Implements ComDefs.IExtractIconW.GetIconLocation
			Dim iLocation As String
			Dim rFlags As IconHandlerReturnFlags
			Try
				rFlags = onGetIconLocation(iLocation, piIndex, uFlags)

				' As in the ANSI version, no location tells the shell to call Extract instead.
				If iLocation Is Nothing OrElse iLocation.Length = 0 Then
					rFlags = rFlags Or IconHandlerReturnFlags.NotFilename
					Return rFlags
				End If

				iLocation = iLocation & Chr(0)
				If iLocation.Length < cchMax Then
					cchMax = iLocation.Length
				End If
				' Here cchMax counts UTF-16 characters, not bytes, and the characters are copied
				' unchanged.
				Marshal.Copy(iLocation.ToCharArray(), 0, szIconFile, cchMax)
			Catch ex As Exception
				rFlags = IconHandlerReturnFlags.PerInstance Or IconHandlerReturnFlags.NotFilename Or IconHandlerReturnFlags.DontCache
			End Try

			Return rFlags
		End Function

#End Region

#Region "Shared Methods"
		''' <summary>
		''' Register icon handler for file classes.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never), ComRegisterFunction()> _
		Private Shared Sub ComReg(ByVal t As Type)
			' Called during COM registration of the assembly with the concrete type being
			' registered. ComUnreg must pass the same "IconHandler" name.
			Common.RegisterExtension(t, "IconHandler")
		End Sub

		''' <summary>
		''' Unregister icon handler for file classes.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never), ComUnregisterFunction()> _
		Private Shared Sub ComUnreg(ByVal t As Type)
			' Must match the name passed in ComReg.
			Common.UnregisterExtension(t, "IconHandler")
		End Sub
#End Region

	End Class
#End Region

#Region "InfoTipHandlerBase Class"
	''' <summary>
	''' Base Class to simplify implementation of Shell Extension:<br/>InfoTip Handler
	''' </summary>
	Public MustInherit Class InfoTipHandlerBase
		Implements ComDefs.IQueryInfo, System.Runtime.InteropServices.UCOMIPersistFile

#Region "Member Fields"
		''' <summary>
		''' Set only by IPersistFile.Load, so Filename is Nothing until the shell has called Load.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private m_FileName As String
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private m_Size As System.Drawing.Size
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private m_ColorDepth As Integer
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private m_Flags As ThumbnailFlags
#End Region

#Region "Overriden Methods"
		''' <summary>
		''' Get the string to be used for the infotip (called right before the infotip is displayed).
		''' </summary>
		Public MustOverride Function OnGetInfoTip(ByVal flags As QueryInfoFlags) As String

		''' <summary>
		''' Return the infoflags.
		''' </summary>
		Public Function OnGetInfoFlags() As InfoFlags
			' Not Overridable, so the interface call below always gets 0, meaning no flags.
			Return 0
		End Function
#End Region

#Region "Constructor"
		''' <summary>
		''' Standard constructor. Does NOT do any COM registration stuff. This is done separately by the <see cref="Common.RegisterExtension" /> routine.
		''' </summary>
		Protected Sub New()
		End Sub
#End Region

#Region "Public Properties"
		''' <summary>
		''' The name of the file for which the infotip handler is called for.
		''' </summary>
		Public ReadOnly Property Filename() As String
			Get
				Return m_FileName
			End Get
		End Property
#End Region

#Region "UCOMIPersistFile Implementation"
		''' <summary>
		''' Returns the CLSID of the object. Always successful. (UCOMIPersistFile)
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub UCOMIPersistFile_GetClassID(ByRef pClassID As System.Guid) Implements System.Runtime.InteropServices.UCOMIPersistFile.GetClassID
		End Sub

		''' <summary>
		''' Gets the name of the current file. Always successful. (UCOMIPersistFile)
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub UCOMIPersistFile_GetCurFile(ByRef ppszFileName As String) Implements System.Runtime.InteropServices.UCOMIPersistFile.GetCurFile
		End Sub

		''' <summary>
		''' Dirty value is always set to false. (UCOMIPersistFile)
		''' That is S_FALSE (1); S_OK (0) would mean changed.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Function UCOMIPersistFile_IsDirty() As Integer Implements System.Runtime.InteropServices.UCOMIPersistFile.IsDirty
			Return 1
		End Function

		''' <summary>
		''' Stores current filename. Always successful. (UCOMIPersistFile)
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub UCOMIPersistFile_Load(ByVal pszFileName As String, ByVal dwMode As Integer) Implements System.Runtime.InteropServices.UCOMIPersistFile.Load
			m_FileName = pszFileName
		End Sub

		''' <summary>
		''' Not implemented. (UCOMIPersistFile)
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub UCOMIPersistFile_Save(ByVal pszFileName As String, ByVal fRemember As Boolean) Implements System.Runtime.InteropServices.UCOMIPersistFile.Save
		End Sub

		''' <summary>
		''' Not implemented. (PersistFile)
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub UCOMIPersistFile_SaveCompleted(ByVal pszFileName As String) Implements System.Runtime.InteropServices.UCOMIPersistFile.SaveCompleted
		End Sub
#End Region

#Region "IQueryInfo Methods"
		''' <summary>
		''' Get the string to be used for the infotip.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Sub ComDefs_IQueryInfo_GetInfoTip(ByVal Flags As QueryInfoFlags, ByRef Tip As IntPtr) Implements ComDefs.IQueryInfo.GetInfoTip
			' The subclass's string is shown as the tip. A Nothing tip yields IntPtr.Zero.
			Dim s As String = OnGetInfoTip(Flags)
			' The string is allocated with CoTaskMemAlloc and ownership passes to the caller,
			' which frees it. This object keeps no reference to it.
			Tip = Marshal.StringToCoTaskMemUni(s)
		End Sub

		''' <summary>
		''' Return the infoflags.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Private Function ComDefs_IQueryInfo_GetInfoFlags() As InfoFlags Implements ComDefs.IQueryInfo.GetInfoFlags
			Return OnGetInfoFlags()
		End Function
#End Region

#Region "Shared Methods"
		''' <summary>
		''' Register handler for file classes.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never), ComRegisterFunction()> _
		Private Shared Sub ComReg(ByVal t As Type)
			' This GUID is passed where the icon handler passes "IconHandler". ComUnreg must pass
			' the identical string.
			Common.RegisterExtension(t, "{00021500-0000-0000-C000-000000000046}")
		End Sub

		''' <summary>
		''' Unregister tooltip handler for file classes.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never), ComUnregisterFunction()> _
		Private Shared Sub ComUnreg(ByVal t As Type)
			Common.UnregisterExtension(t, "{00021500-0000-0000-C000-000000000046}")
		End Sub
#End Region

	End Class
#End Region

End Namespace

#Region "FileCollection Class"
Namespace TormeRix.ShellExtensions
	''' <summary>
	''' (Strongly Typed) Collection of Filenames passed from Explorer to a Handler by <c>DragQueryFileA</c>.
	''' </summary>
	''' <remarks>This class is NOT marked as <c>COM Visible</c>.
	''' </remarks>
	Public NotInheritable Class FileCollection : Inherits System.Collections.ReadOnlyCollectionBase : Implements IDisposable

		#Region "Win32 API Declarations"
		' Declaration copied from "shlobj.h"
		' Query the list of dragged/dropped files from HDROP
		' File index = 0xFFFFFFFF, to get dropped files count
		<EditorBrowsable(EditorBrowsableState.Never), DllImport("shell32", EntryPoint:="DragQueryFileA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
		Private Shared Function DragQueryFile(ByVal hDrop As Integer, ByVal iFile As Integer, ByVal lpszFile As System.Text.StringBuilder, ByVal cch As Integer) As Integer
		End Function

		''' <summary>
		''' Releases the HGLOBAL handed over in the STGMEDIUM by GetData.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never), DllImport("ole32", EntryPoint:="ReleaseStgMedium", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
		Private Shared Function ReleaseStgMedium(ByRef Stm As ComDefs.STGMEDIUM) As Integer
		End Function

		#End Region

		#Region "Constructor"
		''' <summary>
		''' The list is filled once here and is read-only afterwards.
		''' </summary>
		<EditorBrowsable(EditorBrowsableState.Never)> _
		Friend Sub New(ByVal Data As ComDefs.IDataObject)
			' File list is stored in storage medium with format = CF_HDROP
			Dim getFormat As ComDefs.FORMATETC = Nothing
			' Only CF_HDROP data in an HGLOBAL is requested; no other format is tried.
			getFormat.cfFormat = ComDefs.CLIPFORMAT.CF_HDROP
			getFormat.tymed = ComDefs.TYMED.TYMED_HGLOBAL
			getFormat.dwAspect = ComDefs.DVASPECT.DVASPECT_CONTENT
			Dim getMedium As ComDefs.STGMEDIUM = Nothing

			Try
				' Get data
				Data.GetData(getFormat, getMedium)

				Dim filename As System.Text.StringBuilder
				' Get file count
				Dim cFiles As Integer = DragQueryFile(getMedium.data, -1, Nothing, 0)
				Dim i As Integer

				' Get files from collection object
				For i = 0 To cFiles - 1
					' 260 characters matches MAX_PATH. DragQueryFile truncates longer paths to fit
					' the buffer.
					filename = New System.Text.StringBuilder(260)
					DragQueryFile(getMedium.data, i, filename, filename.Capacity)
					' Names are copied into managed strings before the medium is released, so the
					' list stays valid afterwards.
					InnerList.Add(filename.ToString())
				Next

			Finally
				' Runs even when GetData or a query throws, so the medium is released on every
				' path.
				ReleaseStgMedium(getMedium)
			End Try
		End Sub
		#End Region

		#Region "Methods + Properties"
		''' <summary>
		''' Get the file name at index.
		''' </summary>
		''' <param name="index">index position.</param>
		''' <returns>Item at index.</returns>
		''' <remarks><c>Item</c> is read-only.</remarks>
		''' <value>File name at index.</value>
		Default Public ReadOnly Property Item(ByVal index As Integer) As String
			Get
				' An index outside 0 to Count - 1 throws ArgumentOutOfRangeException.
				Return CType(InnerList.Item(index), String)
			End Get
		End Property

		''' <summary>
		''' Copy the collection into an array, starting at the array index.
		''' </summary>
		''' <param name="array">Full array.</param>
		''' <param name="index">Array index to start writing from.</param>
		''' <remarks>Array is 0 based.</remarks>
		Public Sub CopyTo(ByVal array() As String, ByVal index As Integer)
			' The array needs room for Count names starting at index, or CopyTo throws.
			MyBase.InnerList.CopyTo(array, index)
		End Sub
		#End Region

		#Region "IDisposable Implementation"
		''' <summary>
		''' Clears this collection of all files.
		''' </summary>
		Public Sub Dispose() Implements IDisposable.Dispose
			' After Dispose the collection is empty and Count is 0.
			InnerList.Clear()
			Finalize()
			GC.SuppressFinalize(Me)
		End Sub
		#End Region

	End Class
End Namespace
#End Region
