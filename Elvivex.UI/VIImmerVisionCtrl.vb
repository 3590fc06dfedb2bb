' Wraps a native fisheye-unwarping library for the rest of the program: each instance holds one
' native handle and turns a source frame into a panorama, or into a flattened view set by
' pan/tilt/zoom or by a point on the sphere image. Every native entry point is declared twice,
' once per DLL build, and a private wrapper of the same name picks one by m_bIs64BitOS. The public
' methods call those wrappers with m_pHandle. The image methods create the handle lazily through
' Init, the PTZ accessors need it to exist already, and Close releases it so the next image call
' creates a fresh one. The shared lens-description array is loaded once per process and used to
' cap the camera type each constructor accepts.
Imports System.Runtime.InteropServices
Imports Elvivex.LIB
Public Class VIImmerVisionCtrl


#Region "PInvoke Section"
	''' <summary>
	''' Only the constant that matches m_bIs64BitOS is ever bound, because P/Invoke loads a DLL at
	''' the first call to one of its declarations; the library for the other bitness need not be
	''' present.
	''' </summary>
	Private Const IVDLLName32 As String = "VI32\VIImmerVisionCtrl.dll"
	Private Const IVDLLName64 As String = "VI64\VIImmerVisionCtrl64.dll"

	''' <summary>
	''' Returns the native handle that every other entry point takes as hCtrl; Init treats
	''' IntPtr.Zero as failure.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="InitIV", CallingConvention:=CallingConvention.Cdecl)> _
	 Private Shared Function InitIV64(ByVal CamType As Integer, ByVal CamPosition As Integer) As IntPtr
	End Function

	''' <summary>
	''' This overload takes the source frame as unmanaged memory; the next one takes a managed byte
	''' array that the marshaller passes to the native call as a pointer to its contents.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="GetUnWarpImageWithPTZ")> _
	Private Shared Function GetUnWarpImageWithPTZ64(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal pan As Single, ByVal tilt As Single, ByVal zoom As Single, ByVal srcdata As IntPtr, ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, _
		ByVal srcbpp As Short, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByVal viewtype As Integer, ByVal OutputQuality As Integer) As Integer
	End Function

	''' <summary>
	''' Byte-array twin of the declaration above, bound to the same native export.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="GetUnWarpImageWithPTZ")> _
	Private Shared Function GetUnWarpImageWithPTZ64(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal pan As Single, ByVal tilt As Single, ByVal zoom As Single, ByVal srcdata As Byte(), ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, _
			ByVal srcbpp As Short, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByVal viewtype As Integer, ByVal OutputQuality As Integer) As Integer
	End Function

	''' <summary>
	''' Unwarps the view centred on pixel cX, cY of the source image and writes back through p, t
	''' and z the pan, tilt and zoom the library settled on.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="GetUnWarpImageFromSphere")> _
	Private Shared Function GetUnWarpImageFromSphere64(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal cX As Integer, ByVal cY As Integer, ByVal srcdata As IntPtr, ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, ByVal srcbpp As Short, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, _
		ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByRef p As Single, ByRef t As Single, ByRef z As Single, ByVal viewtype As Integer, ByVal OutputQuality As Integer) As Integer
	End Function

	''' <summary>
	''' Byte-array twin of the sphere-point declaration above.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="GetUnWarpImageFromSphere")> _
	Private Shared Function GetUnWarpImageFromSphere64(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal cX As Integer, ByVal cY As Integer, ByVal srcdata As Byte(), ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, ByVal srcbpp As Short, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, _
		ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByRef p As Single, ByRef t As Single, ByRef z As Single, ByVal viewtype As Integer, ByVal OutputQuality As Integer) As Integer
	End Function

	''' <summary>
	''' Takes no source frame; it returns the output the library already holds for ViewIndex.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="GetCurrUnWarpImage")> _
	Private Shared Function GetCurrUnWarpImage64(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short) As Integer
	End Function

	''' <summary>
	''' Builds the panorama image; pan, tilt and zoom come before the output parameters here, unlike
	''' the unwarp calls.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="GetPerimeterImage")> _
	Private Shared Function GetPerimeterImage64(ByVal hCtrl As IntPtr, ByVal srcdata As IntPtr, ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, ByVal srcbpp As Short, ByVal pan As Single, _
		ByVal tilt As Single, ByVal zoom As Single, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByVal OutputQuality As Integer) As Integer
	End Function
	''' <summary>
	''' Byte-array twin of the panorama declaration above.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="GetPerimeterImage")> _
	Private Shared Function GetPerimeterImage64(ByVal hCtrl As IntPtr, ByVal srcdata As Byte(), ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, ByVal srcbpp As Short, ByVal pan As Single, ByVal tilt As Single, _
		ByVal zoom As Single, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByVal OutputQuality As Integer) As Integer
	End Function

	''' <summary>
	''' Frees the native object behind hCtrl; Close is the only caller and clears the handle
	''' afterwards.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="ReleaseIV")> _
	Private Shared Function ReleaseIV64(ByVal hCtrl As IntPtr) As Integer
	End Function

	''' <summary>
	''' pos_mode is passed through untouched from SetPTZ.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="SetPTZPosition")> _
	Private Shared Function SetPTZPosition64(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal pan As Single, ByVal tilt As Single, ByVal zoom As Single, ByVal pos_mode As Integer) As Integer
	End Function

	<DllImport(IVDLLName64, EntryPoint:="GetPTZPosition")> _
	Private Shared Function GetPTZPosition64(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Single, ByRef tilt As Single, ByRef zoom As Single) As Integer
	End Function

	''' <summary>
	''' Converts a source-image pixel to the pan, tilt and zoom that would centre a view on it,
	''' without producing an image.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="GetPTZValueFromSphereXY")> _
	Private Shared Function GetPTZValueFromSphereXY64(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByRef pan As Single, ByRef tilt As Single, ByRef zoom As Single) As Integer
	End Function

	''' <summary>
	''' Declared with a wrapper below, but no public method in this class reaches it.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="UpdateCameraPosition")> _
	Private Shared Function UpdateCameraPosition64(ByVal hCtrl As IntPtr, ByVal NewPos As Integer) As Integer
	End Function

	''' <summary>
	''' Takes no handle, so it can run before any InitIV; the shared GetLensDescriptions uses it for
	''' that reason.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="ObtainLensDescription")> _
	Private Shared Function ObtainLensDescription64(ByRef numDescriptions As Integer, ByRef DescUnitLen As Integer, ByRef pLensDescription As IntPtr) As Integer
	End Function

	''' <summary>
	''' Reports the zoom range for the handle's current lens as doubles, while the PTZ calls use
	''' singles.
	''' </summary>
	<DllImport(IVDLLName64, EntryPoint:="GetZoomFactorLimit")> _
	Private Shared Function GetZoomFactorLimit64(ByVal hCtrl As IntPtr, ByRef zmin As Double, ByRef zmax As Double) As Integer
	End Function


	'
	' 32 -bit OS DllImport
	'
	<DllImport(IVDLLName32, EntryPoint:="InitIV", CallingConvention:=CallingConvention.Cdecl)> _
   Private Shared Function InitIV32(ByVal CamType As Integer, ByVal CamPosition As Integer) As IntPtr
	End Function

	''' <summary>
	''' The 32-bit declarations mirror the 64-bit set one for one, with the same export names and
	''' parameter lists.
	''' </summary>
	<DllImport(IVDLLName32, EntryPoint:="GetUnWarpImageWithPTZ")> _
	Private Shared Function GetUnWarpImageWithPTZ32(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal pan As Single, ByVal tilt As Single, ByVal zoom As Single, ByVal srcdata As IntPtr, ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, _
			ByVal srcbpp As Short, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByVal viewtype As Integer, ByVal OutputQuality As Integer) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="GetUnWarpImageWithPTZ")> _
	Private Shared Function GetUnWarpImageWithPTZ32(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal pan As Single, ByVal tilt As Single, ByVal zoom As Single, ByVal srcdata As Byte(), ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, _
		ByVal srcbpp As Short, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByVal viewtype As Integer, ByVal OutputQuality As Integer) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="GetUnWarpImageFromSphere")> _
	Private Shared Function GetUnWarpImageFromSphere32(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal cX As Integer, ByVal cY As Integer, ByVal srcdata As IntPtr, ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, ByVal srcbpp As Short, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, _
		ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByRef p As Single, ByRef t As Single, ByRef z As Single, ByVal viewtype As Integer, ByVal OutputQuality As Integer) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="GetUnWarpImageFromSphere")> _
	Private Shared Function GetUnWarpImageFromSphere32(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal cX As Integer, ByVal cY As Integer, ByVal srcdata As Byte(), ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, ByVal srcbpp As Short, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, _
		ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByRef p As Single, ByRef t As Single, ByRef z As Single, ByVal viewtype As Integer, ByVal OutputQuality As Integer) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="GetCurrUnWarpImage")> _
	Private Shared Function GetCurrUnWarpImage32(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="GetPerimeterImage")> _
	Private Shared Function GetPerimeterImage32(ByVal hCtrl As IntPtr, ByVal srcdata As IntPtr, ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, ByVal srcbpp As Short, ByVal pan As Single, _
		ByVal tilt As Single, ByVal zoom As Single, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByVal OutputQuality As Integer) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="GetPerimeterImage")> _
	Private Shared Function GetPerimeterImage32(ByVal hCtrl As IntPtr, ByVal srcdata As Byte(), ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, ByVal srcbpp As Short, ByVal pan As Single, ByVal tilt As Single, _
		ByVal zoom As Single, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByVal OutputQuality As Integer) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="ReleaseIV")> _
	Private Shared Function ReleaseIV32(ByVal hCtrl As IntPtr) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="SetPTZPosition")> _
	Private Shared Function SetPTZPosition32(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal pan As Single, ByVal tilt As Single, ByVal zoom As Single, ByVal pos_mode As Integer) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="GetPTZPosition")> _
	Private Shared Function GetPTZPosition32(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Single, ByRef tilt As Single, ByRef zoom As Single) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="GetPTZValueFromSphereXY")> _
	Private Shared Function GetPTZValueFromSphereXY32(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByRef pan As Single, ByRef tilt As Single, ByRef zoom As Single) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="UpdateCameraPosition")> _
	Private Shared Function UpdateCameraPosition32(ByVal hCtrl As IntPtr, ByVal NewPos As Integer) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="ObtainLensDescription")> _
	Private Shared Function ObtainLensDescription32(ByRef numDescriptions As Integer, ByRef DescUnitLen As Integer, ByRef pLensDescription As IntPtr) As Integer
	End Function

	<DllImport(IVDLLName32, EntryPoint:="GetZoomFactorLimit")> _
	Private Shared Function GetZoomFactorLimit32(ByVal hCtrl As IntPtr, ByRef zmin As Double, ByRef zmax As Double) As Integer
	End Function
#End Region

	''' <summary>
	''' Shared cache of one fixed-width ASCII record per lens type, filled by GetLensDescriptions;
	''' its index range is what the constructor uses to cap the camera type.
	''' </summary>
	Public Shared ImmerVisionLensDescriptions As String() = Nothing   ' Lens discription array

	Private m_InWidth As Integer
	Private m_InHeight As Integer
	Private m_InBpp As Short
	Private m_OutBpp As Short
	Private m_InFrameSize As Integer                ' Input buffer size
	Private m_OutFrameSize As Integer               ' Out buffer size
	Private m_OutWidth As Integer
	Private m_OutHeight As Integer

	''' <summary>
	''' Stays IntPtr.Zero until Init succeeds and is reset to it by Close.
	''' </summary>
	Private m_pHandle As IntPtr                 ' Immervision Library Handle
	''' <summary>
	''' True only while m_pHandle holds a non-zero handle from InitIV; the PTZ and current-image
	''' methods refuse to run when it is False.
	''' </summary>
	Private m_bInit As Boolean              ' Is library initial OK
	Private m_ViewType As Integer = 0           ' Current view type index
	''' <summary>
	''' Passed unchanged as the last argument of every image call.
	''' </summary>
	Private m_OutputQuality As Integer          ' This library is old, this is not used In current version, leave it as default is OK

	'
	' Following three values may be change
	'
	Private m_CamPosition As Elvivex.LIB.VITypes.CameraOrientation = VITypes.CameraOrientation.World
	''' <summary>
	''' Clamped in the constructor to the lens-description index range and passed to InitIV;
	''' changing it after Init has no effect until Close and re-init.
	''' </summary>
	Private m_CamType As Integer              ' Type of all cameraes
	''' <summary>
	''' Set once in the constructor; every private wrapper below branches on it to call the 64-bit
	''' or 32-bit import.
	''' </summary>
	Private m_bIs64BitOS As Boolean              ' Is this Windows OS 64 bit

	'
	' The following Private functions are wrap functions shell call window dll by directly call them or call window 64 dll through a wrapper  dll
	'
	Private Function InitIV(ByVal CamType As Integer, ByVal CamPosition As Integer) As IntPtr
		' All the private wrappers below follow this shape: same parameters, so ByRef outputs flow
		' straight back from the chosen import to the caller.
		If m_bIs64BitOS Then
			Return InitIV64(CamType, CamPosition)
		Else
			Return InitIV32(CamType, CamPosition)
		End If
	End Function

	''' <summary>
	''' Unmanaged-memory source overload; the public PTZ method chooses between this and the
	''' byte-array overload by the runtime type of its input.
	''' </summary>
	Private Function GetUnWarpImageWithPTZ(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal pan As Single, ByVal tilt As Single, ByVal zoom As Single, ByVal srcdata As IntPtr, ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, _
		  ByVal srcbpp As Short, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByVal viewtype As Integer, ByVal OutputQuality As Integer) As Integer
		If m_bIs64BitOS Then
			Return GetUnWarpImageWithPTZ64(hCtrl, ViewIndex, pan, tilt, zoom, srcdata, srcdatalen, srcwidth, srcheight, srcvideofcc, srcbpp, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp, viewtype, OutputQuality)
		Else
			Return GetUnWarpImageWithPTZ32(hCtrl, ViewIndex, pan, tilt, zoom, srcdata, srcdatalen, srcwidth, srcheight, srcvideofcc, srcbpp, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp, viewtype, OutputQuality)
		End If
	End Function
	''' <summary>
	''' Byte-array overload of the PTZ unwarp wrapper.
	''' </summary>
	Private Function GetUnWarpImageWithPTZ(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal pan As Single, ByVal tilt As Single, ByVal zoom As Single, ByVal srcdata As Byte(), ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, _
		  ByVal srcbpp As Short, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByVal viewtype As Integer, ByVal OutputQuality As Integer) As Integer
		If m_bIs64BitOS Then
			Return GetUnWarpImageWithPTZ64(hCtrl, ViewIndex, pan, tilt, zoom, srcdata, srcdatalen, srcwidth, srcheight, srcvideofcc, srcbpp, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp, viewtype, OutputQuality)
		Else
			Return GetUnWarpImageWithPTZ32(hCtrl, ViewIndex, pan, tilt, zoom, srcdata, srcdatalen, srcwidth, srcheight, srcvideofcc, srcbpp, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp, viewtype, OutputQuality)
		End If
	End Function
	''' <summary>
	''' Unmanaged-memory source overload; p, t and z are returned by reference from the native call.
	''' </summary>
	Private Function GetUnWarpImageFromSphere(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal cX As Integer, ByVal cY As Integer, ByVal srcdata As IntPtr, ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, ByVal srcbpp As Short, ByRef outdata As IntPtr, _
		   ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByRef p As Single, ByRef t As Single, ByRef z As Single, ByVal viewtype As Integer, ByVal OutputQuality As Integer) As Integer
		If m_bIs64BitOS Then
			Return GetUnWarpImageFromSphere64(hCtrl, ViewIndex, cX, cY, srcdata, srcdatalen, srcwidth, srcheight, srcvideofcc, srcbpp, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp, p, t, z, viewtype, OutputQuality)
		Else
			Return GetUnWarpImageFromSphere32(hCtrl, ViewIndex, cX, cY, srcdata, srcdatalen, srcwidth, srcheight, srcvideofcc, srcbpp, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp, p, t, z, viewtype, OutputQuality)
		End If
	End Function
	''' <summary>
	''' Byte-array overload of the sphere-point unwarp wrapper.
	''' </summary>
	Private Function GetUnWarpImageFromSphere(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal cX As Integer, ByVal cY As Integer, ByVal srcdata As Byte(), ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, ByVal srcbpp As Short, ByRef outdata As IntPtr, _
		  ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByRef p As Single, ByRef t As Single, ByRef z As Single, ByVal viewtype As Integer, ByVal OutputQuality As Integer) As Integer
		If m_bIs64BitOS Then
			Return GetUnWarpImageFromSphere64(hCtrl, ViewIndex, cX, cY, srcdata, srcdatalen, srcwidth, srcheight, srcvideofcc, srcbpp, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp, p, t, z, viewtype, OutputQuality)
		Else
			Return GetUnWarpImageFromSphere32(hCtrl, ViewIndex, cX, cY, srcdata, srcdatalen, srcwidth, srcheight, srcvideofcc, srcbpp, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp, p, t, z, viewtype, OutputQuality)
		End If
	End Function

	''' <summary>
	''' Used only by GetCurrentUnWarpImage.
	''' </summary>
	Private Function GetCurrUnWarpImage(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short) As Integer
		If m_bIs64BitOS Then
			Return GetCurrUnWarpImage64(hCtrl, ViewIndex, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp)
		Else
			Return GetCurrUnWarpImage32(hCtrl, ViewIndex, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp)
		End If
	End Function

	''' <summary>
	''' Unmanaged-memory overload of the panorama wrapper, used by GetPanoramaImage.
	''' </summary>
	Private Function GetPerimeterImage(ByVal hCtrl As IntPtr, ByVal srcdata As IntPtr, ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, ByVal srcbpp As Short, ByVal pan As Single, _
	 ByVal tilt As Single, ByVal zoom As Single, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByVal OutputQuality As Integer) As Integer
		If m_bIs64BitOS Then
			Return GetPerimeterImage64(hCtrl, srcdata, srcdatalen, srcwidth, srcheight, srcvideofcc, srcbpp, pan, tilt, zoom, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp, OutputQuality)
		Else
			Return GetPerimeterImage32(hCtrl, srcdata, srcdatalen, srcwidth, srcheight, srcvideofcc, srcbpp, pan, tilt, zoom, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp, OutputQuality)
		End If
	End Function

	''' <summary>
	''' Byte-array overload of the panorama wrapper.
	''' </summary>
	Private Function GetPerimeterImage(ByVal hCtrl As IntPtr, ByVal srcdata As Byte(), ByVal srcdatalen As Integer, ByVal srcwidth As Integer, ByVal srcheight As Integer, ByVal srcvideofcc As MediaShare.FourCCValue, ByVal srcbpp As Short, ByVal pan As Single, ByVal tilt As Single, _
		 ByVal zoom As Single, ByRef outdata As IntPtr, ByRef outdatalen As Integer, ByRef outwidth As Integer, ByRef outheight As Integer, ByRef outvideofcc As MediaShare.FourCCValue, ByRef outbpp As Short, ByVal OutputQuality As Integer) As Integer
		If m_bIs64BitOS Then
			Return GetPerimeterImage64(hCtrl, srcdata, srcdatalen, srcwidth, srcheight, srcvideofcc, srcbpp, pan, tilt, zoom, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp, OutputQuality)
		Else
			Return GetPerimeterImage32(hCtrl, srcdata, srcdatalen, srcwidth, srcheight, srcvideofcc, srcbpp, pan, tilt, zoom, outdata, outdatalen, outwidth, outheight, outvideofcc, outbpp, OutputQuality)
		End If
	End Function

	''' <summary>
	''' The native return code is passed back, but Close ignores it.
	''' </summary>
	Private Function ReleaseIV(ByVal hCtrl As IntPtr) As Integer
		If m_bIs64BitOS Then
			Return ReleaseIV64(hCtrl)
		Else
			Return ReleaseIV32(hCtrl)
		End If
	End Function

	''' <summary>
	''' Called by SetPTZ after it has narrowed its double arguments to single.
	''' </summary>
	Private Function SetPTZPosition(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal pan As Single, ByVal tilt As Single, ByVal zoom As Single, ByVal pos_mode As Integer) As Integer
		If m_bIs64BitOS Then
			Return SetPTZPosition64(hCtrl, ViewIndex, pan, tilt, zoom, pos_mode)
		Else
			Return SetPTZPosition32(hCtrl, ViewIndex, pan, tilt, zoom, pos_mode)
		End If
	End Function

	''' <summary>
	''' Fills singles that GetPTZ then widens to doubles.
	''' </summary>
	Private Function GetPTZPosition(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Single, ByRef tilt As Single, ByRef zoom As Single) As Integer
		If m_bIs64BitOS Then
			Return GetPTZPosition64(hCtrl, ViewIndex, pan, tilt, zoom)
		Else
			Return GetPTZPosition32(hCtrl, ViewIndex, pan, tilt, zoom)
		End If
	End Function

	''' <summary>
	''' Fills singles that GetPTZFromSphereXY then widens to doubles.
	''' </summary>
	Private Function GetPTZValueFromSphereXY(ByVal hCtrl As IntPtr, ByVal ViewIndex As Integer, ByVal X As Integer, ByVal Y As Integer, ByRef pan As Single, ByRef tilt As Single, ByRef zoom As Single) As Integer
		If m_bIs64BitOS Then
			Return GetPTZValueFromSphereXY64(hCtrl, ViewIndex, X, Y, pan, tilt, zoom)
		Else
			Return GetPTZValueFromSphereXY32(hCtrl, ViewIndex, X, Y, pan, tilt, zoom)
		End If
	End Function

	''' <summary>
	''' Dispatches like the others; nothing public in this class calls it.
	''' </summary>
	Private Function UpdateCameraPosition(ByVal hCtrl As IntPtr, ByVal NewPos As Integer) As Integer
		If m_bIs64BitOS Then
			Return UpdateCameraPosition64(hCtrl, NewPos)
		Else
			Return UpdateCameraPosition32(hCtrl, NewPos)
		End If
	End Function

	''' <summary>
	''' Instance form of the lens-description call; the shared GetLensDescriptions calls the imports
	''' directly because it has no instance flag to read.
	''' </summary>
	Private Function ObtainLensDescription(ByRef numDescriptions As Integer, ByRef DescUnitLen As Integer, ByRef pLensDescription As IntPtr) As Integer
		If m_bIs64BitOS Then
			Return ObtainLensDescription64(numDescriptions, DescUnitLen, pLensDescription)
		Else
			Return ObtainLensDescription32(numDescriptions, DescUnitLen, pLensDescription)
		End If
	End Function

	''' <summary>
	''' Used by GetZoomingLimit.
	''' </summary>
	Private Function GetZoomFactorLimit(ByVal hCtrl As IntPtr, ByRef zmin As Double, ByRef zmax As Double) As Integer
		If m_bIs64BitOS Then
			Return GetZoomFactorLimit64(hCtrl, zmin, zmax)
		Else
			Return GetZoomFactorLimit32(hCtrl, zmin, zmax)
		End If
	End Function

	''' <summary>
	''' Stores and clamps settings only; no native handle is created here, so a bad DLL or lens type
	''' shows up later as image calls returning False.
	''' </summary>
	Public Sub New(ByVal lCamPosition As Integer, ByVal CamType As Integer, Optional ByVal OutputQuality As Integer = 1)
		m_bInit = False
		m_pHandle = IntPtr.Zero

		m_InWidth = 0
		m_InHeight = 0

		m_InFrameSize = 0
		m_OutFrameSize = 0

		m_OutputQuality = OutputQuality
		' Clamps the position into 0..2, so 7 becomes 2 and -1 becomes 0.
		m_CamPosition = Math.Max(0, Math.Min(2, lCamPosition))
		m_CamType = CamType

		' Must be set before any private wrapper runs, since each one branches on it.
		m_bIs64BitOS = VI.Is64BitOS()
		' Loads the shared descriptions before the camera type is clamped, so the upper bound
		' below is known; if loading fails, the array stays Nothing and each new instance tries
		' again.
		If ImmerVisionLensDescriptions Is Nothing Then
			GetLensDescriptions()
		End If

		' Camera type is first raised to at least 0, then capped at the last description index
		' when descriptions exist: with 5 descriptions, 9 becomes 4 and -3 becomes 0; with none
		' loaded, only the lower bound applies.
		m_CamType = Math.Max(0, CamType)
		If ImmerVisionLensDescriptions IsNot Nothing AndAlso ImmerVisionLensDescriptions.Count > 0 Then
			m_CamType = Math.Min(ImmerVisionLensDescriptions.Count - 1, m_CamType)
		End If

	End Sub

	''' <summary>
	''' Creates the native handle on demand; calling it again once m_bInit is True does nothing.
	''' </summary>
	Private Sub Init()
		If m_bInit Then
			Exit Sub
		End If
		' Any exception here, such as a missing DLL or entry point, is swallowed and leaves
		' m_bInit False, so the next image call retries the whole initialisation.
		Try
			m_pHandle = InitIV(m_CamType, m_CamPosition)
			' A zero handle leaves m_bInit False, so the PTZ and current-image methods keep
			' returning False.
			If IntPtr.Zero <> m_pHandle Then
				m_bInit = True
			End If
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Does not call Init or check m_bInit, so it passes whatever m_pHandle currently holds:
	''' IntPtr.Zero before the first image call or after Close.
	''' </summary>
	Public Function GetZoomingLimit(ByRef zmin As Double, ByRef zmax As Double) As Boolean

		Dim err As Integer = 0
		err = GetZoomFactorLimit(m_pHandle, zmin, zmax)

		' IIf returns Object, which VB converts back to Boolean; the result is True only for
		' native return code 0.
		Return IIf(0 = err, True, False)
	End Function

	''' <summary>
	''' Produces the panorama for a source frame. InImage may be a Byte() or an IntPtr; any other
	''' type leaves both buffers empty, no native call is made, ret stays -1 and the method returns
	''' False. On success OutImageAddr points at memory the native call returned, and this class
	''' neither copies nor frees it.
	''' </summary>
	Public Function GetPanoramaImage(ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal pan As Double, ByVal tilt As Double, ByVal zoom As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short) As Boolean

		' Rejects a missing frame or a non-positive size before any native work or lazy
		' initialisation.
		If InImage Is Nothing OrElse InImageSize <= 0 Then
			Return False
		End If

		Dim pInBuf As IntPtr = IntPtr.Zero
		Dim pInData As Byte() = Nothing
		' Only one of pInData or pInBuf ends up set, and that decides which native overload runs
		' below.
		If TypeOf InImage Is Byte() Then
			pInData = CType(InImage, Byte())
		ElseIf TypeOf InImage Is IntPtr Then
			pInBuf = InImage
		End If

		Dim ret As Integer = -1
		Dim pOutBuf As IntPtr = IntPtr.Zero
		Dim OutVideoFCC As MediaShare.FourCCValue = MediaShare.FourCCValue.UNKNOWN 'out   should be RGB
		Dim succ As Boolean = False
		Dim OriginType As Integer = 2

		' First use creates the handle; if that fails, the early exit returns the function's
		' default value, False.
		If Not m_bInit Then
			Init()
		End If
		If Not m_bInit Then
			Exit Function
		End If

		' The double arguments are narrowed to single here because the native signature takes
		' singles.
		Dim m_pan As Single = pan
		Dim m_tilt As Single = tilt
		Dim m_zoom As Single = zoom

		Try
			If Nothing IsNot pInData Then
				' The source format is always passed as UNKNOWN at 24 bits per pixel, whatever the
				' actual frame is.
				ret = GetPerimeterImage(m_pHandle, pInData, InImageSize, InWidth, InHeight, MediaShare.FourCCValue.UNKNOWN, 24, m_pan, m_tilt, m_zoom, pOutBuf, OutImageSize, OutWidth, OutHeight, OutVideoFCC, OutBpp, m_OutputQuality)
			ElseIf pInBuf <> IntPtr.Zero Then
				' An IntPtr input of IntPtr.Zero skips the call, so ret stays -1 and the result is
				' False.
				ret = GetPerimeterImage(m_pHandle, pInBuf, InImageSize, InWidth, InHeight, MediaShare.FourCCValue.UNKNOWN, 24, m_pan, m_tilt, m_zoom, pOutBuf, OutImageSize, OutWidth, OutHeight, OutVideoFCC, OutBpp, m_OutputQuality)
			End If
			' OutImageAddr is written only on success; the size, width, height and bpp outputs are
			' ByRef arguments to the native call and are passed through on every call.
			If 0 = ret Then
				OutImageAddr = pOutBuf
				succ = True
			End If
		Catch ex As Exception
		End Try

		Return succ
	End Function

	''' <summary>
	''' Unwarps one view, chosen by ViewIndex, at an explicit pan, tilt and zoom. Input handling,
	''' lazy initialisation and the fixed UNKNOWN/24-bit source description match GetPanoramaImage.
	''' ViewType is ByRef here, but its value is only passed into the native call, which takes it by
	''' value.
	''' </summary>
	Public Function GetTransformedImageFromPTZ(ByVal ViewIndex As Integer, ByVal pan As Single, ByVal tilt As Single, ByVal zoom As Single, ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, ByRef OutImageAddr As IntPtr, _
  ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short, ByRef ViewType As Integer) As Boolean

		' Same guard as the panorama method: nothing is initialised for an empty frame.
		If InImage Is Nothing OrElse InImageSize <= 0 Then
			Return False
		End If

		Dim pInBuf As IntPtr = IntPtr.Zero
		Dim pInData As Byte() = Nothing
		' Picks the byte-array or unmanaged-memory path; other input types end in a False result.
		If TypeOf InImage Is Byte() Then
			pInData = CType(InImage, Byte())
		ElseIf TypeOf InImage Is IntPtr Then
			pInBuf = InImage
		End If

		Dim ret As Integer = -1
		Dim pOutBuf As IntPtr = IntPtr.Zero
		Dim OutVideoFCC As MediaShare.FourCCValue = MediaShare.FourCCValue.UNKNOWN 'out   should be RGB
		' Lazy handle creation; on failure the early exit returns False.
		If Not m_bInit Then
			Init()
		End If
		If Not m_bInit Then
			Exit Function
		End If
		Try
			If Nothing IsNot pInData Then
				' pan, tilt and zoom already arrive as singles, so no narrowing happens here,
				' unlike GetPanoramaImage.
				ret = GetUnWarpImageWithPTZ(m_pHandle, ViewIndex, pan, tilt, zoom, pInData, InImageSize, InWidth, InHeight, MediaShare.FourCCValue.UNKNOWN, 24, pOutBuf, OutImageSize, OutWidth, OutHeight, OutVideoFCC, OutBpp, ViewType, m_OutputQuality)
			ElseIf pInBuf <> IntPtr.Zero Then
				ret = GetUnWarpImageWithPTZ(m_pHandle, ViewIndex, pan, tilt, zoom, pInBuf, InImageSize, InWidth, InHeight, MediaShare.FourCCValue.UNKNOWN, 24, pOutBuf, OutImageSize, OutWidth, OutHeight, OutVideoFCC, OutBpp, ViewType, m_OutputQuality)
			End If
			' Only a zero return code publishes the output pointer; other codes and any exception
			' fall through to False.
			If 0 = ret Then
				OutImageAddr = pOutBuf
				Return True
			End If
		Catch ex As Exception
		End Try

		Return False
	End Function

	''' <summary>
	''' Unwarps the view centred on pixel cX, cY of the source image and reports the pan, tilt and
	''' zoom the library used, so a caller can switch to GetTransformedImageFromPTZ or SetPTZ with
	''' those values afterwards. The outputs are widened from single to double, and pan, tilt, zoom
	''' and OutImageAddr are left untouched when the call fails.
	''' </summary>
	Public Function GetTransformedImageFromSphere(ByVal ViewIndex As Integer, ByVal cX As Integer, ByVal cY As Integer, ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, ByRef OutImageAddr As IntPtr, _
 ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double, ByRef ViewType As Integer) As Boolean

		If InImage Is Nothing OrElse InImageSize <= 0 Then
			Return False
		End If

		Dim pInBuf As IntPtr = IntPtr.Zero
		Dim pInData As Byte() = Nothing
		' Same input dispatch as the other image methods.
		If TypeOf InImage Is Byte() Then
			pInData = CType(InImage, Byte())
		ElseIf TypeOf InImage Is IntPtr Then
			pInBuf = InImage
		End If

		Dim ret As Integer = -1
		Dim pOutBuf As IntPtr = IntPtr.Zero
		Dim OutVideoFCC As MediaShare.FourCCValue = MediaShare.FourCCValue.UNKNOWN 'out   should be RGB
		' Locals receive the singles from the native call; the ByRef double outputs are written
		' only on success.
		Dim m_pan As Single
		Dim m_tilt As Single
		Dim m_zoom As Single

		' Lazy handle creation, as in the other image methods.
		If Not m_bInit Then
			Init()
		End If
		If Not m_bInit Then
			Exit Function
		End If

		Try
			If Nothing IsNot pInData Then
				ret = GetUnWarpImageFromSphere(m_pHandle, ViewIndex, cX, cY, pInData, InImageSize, InWidth, InHeight, MediaShare.FourCCValue.UNKNOWN, 24, pOutBuf, OutImageSize, OutWidth, OutHeight, OutVideoFCC, OutBpp, m_pan, m_tilt, m_zoom, ViewType, m_OutputQuality)
			ElseIf pInBuf <> IntPtr.Zero Then
				ret = GetUnWarpImageFromSphere(m_pHandle, ViewIndex, cX, cY, pInBuf, InImageSize, InWidth, InHeight, MediaShare.FourCCValue.UNKNOWN, 24, pOutBuf, OutImageSize, OutWidth, OutHeight, OutVideoFCC, OutBpp, m_pan, m_tilt, m_zoom, ViewType, m_OutputQuality)
			End If
			' All four outputs are published together, so a caller never sees an image from one
			' call paired with angles from another.
			If 0 = ret Then
				pan = m_pan
				tilt = m_tilt
				zoom = m_zoom
				OutImageAddr = pOutBuf
				Return True
			End If
		Catch ex As Exception
		End Try

		Return False
	End Function

	''' <summary>
	''' Fetches the image the library holds for ViewIndex without supplying a source frame, so it is
	''' useful only after an unwarp call has run for that view. It does not call Init, and on a
	''' non-zero code or an exception it falls off the end and returns the default False.
	''' </summary>
	Public Function GetCurrentUnWarpImage(ByVal ViewIndex As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short) As Boolean
		If Not m_bInit Then
			Return False
		End If
		Dim err As Integer = 0
		' The native call writes the format code here, but it is not returned to the caller.
		Dim OutVideoFCC As MediaShare.FourCCValue = 0
		Dim pOutBuf As IntPtr = IntPtr.Zero
		Try
			err = GetCurrUnWarpImage(m_pHandle, ViewIndex, pOutBuf, OutImageSize, OutWidth, OutHeight, OutVideoFCC, OutBpp)
			If 0 = err Then
				OutImageAddr = pOutBuf
				Return True
			End If
		Catch ex As Exception
		End Try
	End Function

	''' <summary>
	''' Moves view ViewIndex to the given angles. The doubles are narrowed to single when passed,
	''' and a handle must already exist from an earlier image call. Any non-zero code, or an
	''' exception, which leaves err at -1, returns the default False.
	''' </summary>
	Public Function SetPTZ(ByVal ViewIndex As Integer, ByVal pan As Double, ByVal tilt As Double, ByVal zoom As Double, ByVal pos_mode As Integer) As Boolean
		If Not m_bInit Then
			Return False
		End If
		Dim err As Integer = -1
		Dim bret As Boolean = False
		Try
			' Exceptions are swallowed so that a native failure reads as False rather than
			' propagating.
			err = SetPTZPosition(m_pHandle, ViewIndex, pan, tilt, zoom, pos_mode)
		Catch ex As Exception
		End Try
		If 0 = err Then
			Return True
		End If
	End Function

	''' <summary>
	''' Reads the current pan, tilt and zoom of view ViewIndex into singles and widens them to
	''' doubles only when the native code is 0; otherwise the ByRef outputs keep their previous
	''' values and the result is False.
	''' </summary>
	Public Function GetPTZ(ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Boolean
		If Not m_bInit Then
			Return False
		End If
		Dim err As Integer = -1
		Dim bret As Boolean = False
		Dim m_pan As Single
		Dim m_tilt As Single
		Dim m_zoom As Single
		' An exception leaves err at -1, which routes to the False path below.
		Try
			err = GetPTZPosition(m_pHandle, ViewIndex, m_pan, m_tilt, m_zoom)
		Catch ex As Exception
		End Try
		If 0 = err Then
			pan = m_pan
			tilt = m_tilt
			zoom = m_zoom
			Return True
		End If
	End Function

	''' <summary>
	''' Converts a source-image pixel x, y to the pan, tilt and zoom a view centred there would use,
	''' without rendering. It needs an existing handle and follows the same success-only output rule
	''' as GetPTZ.
	''' </summary>
	Public Function GetPTZFromSphereXY(ByVal ViewIndex As Integer, ByVal x As Integer, ByVal y As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Boolean
		If Not m_bInit Then
			Return False
		End If
		Dim err As Integer = -1
		Dim bret As Boolean = False
		Dim m_pan As Single
		Dim m_tilt As Single
		Dim m_zoom As Single
		' As in GetPTZ, an exception leaves err at -1 and the method returns False.
		Try
			err = GetPTZValueFromSphereXY(m_pHandle, ViewIndex, x, y, m_pan, m_tilt, m_zoom)
		Catch ex As Exception
		End Try
		If 0 = err Then
			pan = m_pan
			tilt = m_tilt
			zoom = m_zoom
			Return True
		End If
	End Function

	''' <summary>
	''' Releases the handle if one exists; calling it twice, or before any init, does nothing. A
	''' later image call re-runs Init with the same camera type and position.
	''' </summary>
	Public Sub Close()
		If m_bInit AndAlso m_pHandle <> IntPtr.Zero Then
			Try
				ReleaseIV(m_pHandle)
			Catch ex As Exception
			Finally
				' In Finally so that the instance returns to the uninitialised state even if the
				' native release throws.
				m_pHandle = IntPtr.Zero
				m_bInit = False
			End Try
		End If
	End Sub

	''' <summary>
	''' Loads the lens-description table once per process into the shared array. The native call
	''' returns a record count, a fixed record length and a pointer to DescCount records stored back
	''' to back, and each record is copied out and decoded as ASCII. Returns False if the native
	''' call throws or reports failure, leaving the array untouched.
	''' </summary>
	Public Shared Function GetLensDescriptions() As Boolean
		' An already filled array short-circuits, so repeated constructor calls do no native work
		' after the first success.
		If ImmerVisionLensDescriptions IsNot Nothing AndAlso ImmerVisionLensDescriptions.Length > 0 Then
			Return True
		End If
		Dim bOK As Boolean = False
		Dim err As Integer = -1
		Dim pLensDescriptionOrigin As New IntPtr
		Dim pLensDescription As IntPtr = IntPtr.Zero
		Dim buf As Byte() = Nothing

		Dim DescCount As Integer      ' Immervision descriptions count 
		Dim DescUnitLen As Integer        ' Immervision descriptions count of each

		Try
			' Reads the shared bitness helper directly because a Shared method has no m_bIs64BitOS
			' to consult.
			If Elvivex.LIB.VI.Is64BitOS Then
				err = ObtainLensDescription64(DescCount, DescUnitLen, pLensDescriptionOrigin)
			Else
				err = ObtainLensDescription32(DescCount, DescUnitLen, pLensDescriptionOrigin)
			End If
		Catch ex As Exception
			Return False
		End Try

		' All four conditions are needed before sizing the array: a zero count or length, or a
		' null pointer, would give an empty array or an invalid read.
		If 0 = err AndAlso DescCount > 0 AndAlso DescUnitLen > 0 AndAlso IntPtr.Zero <> pLensDescriptionOrigin Then
			ReDim ImmerVisionLensDescriptions(DescCount - 1)
			Dim i As Integer
			For i = 0 To DescCount - 1
				' Record i starts i * DescUnitLen bytes past the base, so with DescUnitLen 64,
				' record 2 starts at base + 128; ToInt64 keeps the address arithmetic valid on
				' both bitnesses.
				pLensDescription = New IntPtr(pLensDescriptionOrigin.ToInt64 + (i * DescUnitLen))
				' One buffer is reused for every record, which is fine because GetString builds a
				' new string from it each time.
				If buf Is Nothing Then
					ReDim buf(DescUnitLen - 1)
				End If
				' Copies the whole fixed-width record, so trailing padding bytes in it, NULs
				' included, end up in the decoded string.
				Marshal.Copy(pLensDescription, buf, 0, DescUnitLen)

				ImmerVisionLensDescriptions(i) = System.Text.Encoding.ASCII.GetString(buf)
			Next i
			bOK = True
		End If

		' The native block is read but not freed here.
		Return bOK
	End Function
End Class
