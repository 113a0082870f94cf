''' <summary>
''' Binds the process to an installed ArcGIS Engine or Desktop runtime. It then tries license levels
''' in turn until one initializes, and optionally checks out the Business Analyst extension. Bind
''' must succeed before any AoInitialize object is created. A failure at either stage is rethrown as
''' a new exception with a fixed message. The caller receives the initialized object through the
''' ByRef parameter, whatever was passed in.
''' </summary>
Module InitAO
	Public Sub InitializeArcObjects(ByRef m_pAoInitialize As ESRI.ArcGIS.esriSystem.IAoInitialize, Optional ByRef bInitBAExt As Boolean = False)
		' PURPOSE: Initializes ArcObjects
		' PARAMETERS: m_pAoInitialize - ignored input; AoInitialize object [out]
		' bInitBAExt - optional flag.  If true, try to checkout Business Analyst Extension [in]
		Dim esriStatus As ESRI.ArcGIS.esriSystem.esriLicenseStatus
		Try
			' STEP 1: Bind to installed version of ArcGIS using .NET RuntimeManager
			If (ESRI.ArcGIS.RuntimeManager.Bind(ESRI.ArcGIS.ProductCode.EngineOrDesktop) = False) Then
				Throw New System.Exception("InitializeArcObjects: RuntimeManager.Bind failed.")
			End If
		Catch ex As System.Exception
			' A Bind that returns False throws inside the Try and is caught here too, so its
			' message is wrapped a second time.
			Throw New System.Exception("InitializeArcObjects: RuntimeManager.Bind failed.  " + ex.Message)
		End Try

		Try
			' STEP 2: Initialize license at highest functionality level possible.
			m_pAoInitialize = New ESRI.ArcGIS.esriSystem.AoInitialize
			' Product codes are tried in the order Basic, Advanced, Standard, Engine; the first
			' that returns AlreadyInitialized or Available jumps to Ok.
			esriStatus = m_pAoInitialize.Initialize(ESRI.ArcGIS.esriSystem.esriLicenseProductCode.esriLicenseProductCodeBasic)
			If (esriStatus = ESRI.ArcGIS.esriSystem.esriLicenseStatus.esriLicenseAlreadyInitialized Or esriStatus = ESRI.ArcGIS.esriSystem.esriLicenseStatus.esriLicenseAvailable) Then
				GoTo Ok
			End If
			esriStatus = m_pAoInitialize.Initialize(ESRI.ArcGIS.esriSystem.esriLicenseProductCode.esriLicenseProductCodeAdvanced)
			If (esriStatus = ESRI.ArcGIS.esriSystem.esriLicenseStatus.esriLicenseAlreadyInitialized Or esriStatus = ESRI.ArcGIS.esriSystem.esriLicenseStatus.esriLicenseAvailable) Then
				GoTo Ok
			End If
			esriStatus = m_pAoInitialize.Initialize(ESRI.ArcGIS.esriSystem.esriLicenseProductCode.esriLicenseProductCodeStandard)
			If (esriStatus = ESRI.ArcGIS.esriSystem.esriLicenseStatus.esriLicenseAlreadyInitialized Or esriStatus = ESRI.ArcGIS.esriSystem.esriLicenseStatus.esriLicenseAvailable) Then
				GoTo Ok
			End If
			esriStatus = m_pAoInitialize.Initialize(ESRI.ArcGIS.esriSystem.esriLicenseProductCode.esriLicenseProductCodeEngine)
			If (esriStatus = ESRI.ArcGIS.esriSystem.esriLicenseStatus.esriLicenseAlreadyInitialized Or esriStatus = ESRI.ArcGIS.esriSystem.esriLicenseStatus.esriLicenseAvailable) Then
				GoTo Ok
			End If
			Throw New ArgumentException("Failed to initialize ArcObjects.  Check license authorization.  esriStatus =" + esriStatus.ToString)
		Catch ex As System.Exception
			' Any exception in the license stage, including the one thrown just above, is replaced
			' here and reports only the last esriStatus.
			Throw New ArgumentException("Failed to initialize ArcObjects.  Check license authorization.  esriStatus =" + esriStatus.ToString)
		End Try
' Reached only from a successful license status, because every failing path throws first.
Ok:
		If (bInitBAExt) Then
			esriStatus = m_pAoInitialize.CheckOutExtension(ESRI.ArcGIS.esriSystem.esriLicenseExtensionCode.esriLicenseExtensionCodeBusiness)
		End If
	End Sub
End Module
