Imports Inventor
Imports System
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports stdole
Imports System.Drawing
Imports System.Windows.Forms.AxHost

<Guid("95413AE5-1C63-4373-A614-2649F5BF8AA6")> _
<ProgId("DerivedPart_SP.StandardAddInServer")> _
Public Class StandardAddInServer
    Implements Inventor.ApplicationAddInServer

    Private WithEvents m_UserInterfaceEvents As UserInterfaceEvents

    Private WithEvents m_DerivedPart_SPCmdBtnDef As ButtonDefinition

    Private m_DerivedPart_SPForm As DerivedPart_SPForm


    ' This method is called by Inventor when the AddIn is loaded. The AddIn will be
    ' in a lightweight state at this point with minimal UI getting created. The
    ' AddIn will be fully loaded on the first activation.
    Public Sub ApplicationAddInServer_Activate(ByVal addInSiteObject As ApplicationAddInSite, ByVal firstTime As Boolean) Implements Inventor.ApplicationAddInServer.Activate

      Try
         Globals.InventorApplication = addInSiteObject.Application
         m_UserInterfaceEvents = Globals.InventorApplication.UserInterfaceManager.UserInterfaceEvents

         ' The class's Guid attribute is the add-in's CLSID, the button's client id.
         Dim strAddInCLSID As String = "{" & CType(Attribute.GetCustomAttribute(GetType(StandardAddInServer), GetType(GuidAttribute)), GuidAttribute).Value & "}"
         m_DerivedPart_SPCmdBtnDef = CreateButton("Derived Part", "DerivedPart_SP:DerivedPart", CommandTypesEnum.kShapeEditCmdType, False, strAddInCLSID, _
            "Derives a part file into the active part", "Derived Part")

         If firstTime = True Then
            ' Add-in manager is launching the Add-in. 
            ' Add-in is being loaded for the first time. 
            Globals.InventorApplication.UserInterfaceManager.CommandBars("PMxPartFeatureCmdBar").Controls.AddButton(m_DerivedPart_SPCmdBtnDef, 0)
         Else
            ' Inventor is being launched with the Add-in already active.  firstTime 
            ' flag is still false as this is not the first invocation
            ' of the AddIn.
         End If


      Catch ex As Exception 'Failed
      End Try

   End Sub


    Sub ApplicationAddInServer_Deactivate() Implements Inventor.ApplicationAddInServer.Deactivate
        ' This method is called by Inventor when the AddIn is unloaded.
        ' The AddIn will be unloaded either manually by the user or
        ' when the Inventor session is terminated.

        ' Release objects.
        If Not Globals.InteractionEvents Is Nothing Then Globals.InteractionEvents.Stop()
        Globals.InteractionEvents = Nothing
        m_DerivedPart_SPCmdBtnDef = Nothing
        m_UserInterfaceEvents = Nothing
        Globals.InventorApplication = Nothing
        GC.Collect()
        ' Waits for finalizers queued by the collection so released COM wrappers let go of
        ' Inventor objects before the add-in unloads.
        GC.WaitForPendingFinalizers()
    End Sub
    Private Sub DerivePartBtnDef_OnExecute(ByVal Context As Inventor.NameValueMap) Handles m_DerivedPart_SPCmdBtnDef.OnExecute
        ' If starting InteractionEvents fails, the user is told, and the form stays open without
        ' events.
        Try
            'Create an instance of DerivedPartForm.
            m_DerivedPart_SPForm = New DerivedPart_SPForm()
            'Show the form.
            m_DerivedPart_SPForm.Show()
            m_DerivedPart_SPForm.ProcessIfFileDialogCancelled()


            'Start the InteractionEvents.
            Globals.InteractionEvents = Globals.InventorApplication.CommandManager.CreateInteractionEvents()
            Globals.InteractionEvents.Start()

        Catch ex As Exception
            MsgBox("Derived Part failed: " & ex.Message)

        End Try
    End Sub
    Private Sub UserInterfaceEvents_OnResetCommandBars(ByVal CommandBars As Inventor.ObjectsEnumerator, ByVal Context As Inventor.NameValueMap) Handles m_UserInterfaceEvents.OnResetCommandBars
        Dim oCommandBar As CommandBar
        For Each oCommandBar In CommandBars

            ' Only the first command bar with this internal name gets the button; leaving at once
            ' keeps it from being added twice per reset.
            If oCommandBar.InternalName = "PMxPartFeatureCmdBar" Then
                oCommandBar.Controls.AddButton(m_DerivedPart_SPCmdBtnDef, 0)
                Exit Sub
            End If

        Next

    End Sub
    Public Function CreateButton(ByRef strBtnDisplayName As String, ByRef strBtnInternalName As String, _
         ByRef eBtnType As CommandTypesEnum, ByRef blnAutoAddToGUI As Boolean, _
         Optional ByRef strBtnClientId As String = "", Optional ByRef strBtnDescription As String = "", _
         Optional ByRef strBtnToolTipText As String = "", Optional ByRef strBtnStdIcon As String = "", _
         Optional ByRef strBtnLrgIcon As String = "", _
         Optional ByRef eBtnDisplayEnum As ButtonDisplayEnum = ButtonDisplayEnum.kDefaultDisplay) As ButtonDefinition
        Dim oCmdDefBtn As ButtonDefinition
        Dim vStdPict As Object
        Dim vLrgPict As Object
        ' Type.Missing tells the COM call the picture argument is omitted, so a button is still
        ' created when an icon fails to load.
        vStdPict = System.Type.Missing
        vLrgPict = System.Type.Missing

        'Set default return value to nothing
        CreateButton = Nothing

        Try
            If (Not strBtnStdIcon Is Nothing) Then
                ' Icon names default to an empty string rather than Nothing, so this check passes;
                ' an absent or unmatched resource then throws here, and the catch keeps the
                ' picture as Type.Missing. The picture holds its own copy, so Using lets go of the
                ' stream and the bitmap.
                Using imageStream As IO.Stream = Me.GetType().Assembly.GetManifestResourceStream(strBtnStdIcon), srcImage As New System.Drawing.Bitmap(imageStream)
                    vStdPict = ImageToPictureConverter.Convert(srcImage)
                End Using
            End If
        Catch ex As Exception

        End Try


        Try
            If (Not strBtnLrgIcon Is Nothing) Then
                Using imageStream As IO.Stream = Me.GetType().Assembly.GetManifestResourceStream(strBtnLrgIcon), srcImage As New System.Drawing.Bitmap(imageStream)
                    vLrgPict = ImageToPictureConverter.Convert(srcImage)
                End Using
            End If
        Catch ex As Exception

        End Try

        oCmdDefBtn = Globals.InventorApplication.CommandManager.ControlDefinitions.AddButtonDefinition(strBtnDisplayName, _
            strBtnInternalName, eBtnType, strBtnClientId, strBtnDescription, strBtnToolTipText, vStdPict, vLrgPict, eBtnDisplayEnum)

        ' Exceptions from AddButtonDefinition are not caught in this method and reach the caller.
        If oCmdDefBtn Is Nothing Then
            MsgBox("Failed to create Button:" & strBtnDisplayName)
        End If

        CreateButton = oCmdDefBtn

    End Function
    Sub ApplicationAddInServer_ExecuteCommand(ByVal CommandID As Integer) Implements Inventor.ApplicationAddInServer.ExecuteCommand
        ' Note:this method is now obsolete, you should use the 
        ' ControlDefinition functionality for implementing commands.

    End Sub
    ReadOnly Property ApplicationAddInServer_Automation() As Object Implements Inventor.ApplicationAddInServer.Automation
        Get
            ' Nothing means the add-in exposes no automation object to other clients.
            Return Nothing
        End Get
    End Property

    ' Registers the AddIn with Inventor when the dll is registered,
    ' and removes it when the dll is unregistered.
    <ComRegisterFunction()> _
    Public Shared Sub RegisterFunction(ByVal t As Type)
        ' Runs during COM registration of the assembly, so registering the library also registers
        ' the add-in with Inventor.
        Call AddInRegistration.RegisterInventorAddIn(t)
    End Sub
    <ComUnregisterFunction()> _
    Public Shared Sub UnregisterFunction(ByVal t As Type)
        Call AddInRegistration.UnregisterInventorAddIn(t)
    End Sub
    'This is a hack, that uses the utility function in AxHost to
    'convert a bitmap to a stdole.IPicture object.
    Public NotInheritable Class ImageToPictureConverter
        Inherits AxHost

        ''' <summary>
        ''' Private so the converter is never instantiated; only the shared Convert is used.
        ''' </summary>
        Private Sub New()
            MyBase.New(Nothing)
        End Sub

        ''' <summary>
        ''' GetIPictureDispFromPicture is a protected shared AxHost member, reachable only from a
        ''' subclass, which is why this class inherits AxHost.
        ''' </summary>
        Public Shared Function Convert(ByVal image As Image) As IPictureDisp
            Return GetIPictureDispFromPicture(image)
        End Function
    End Class 'ImageToPictureConverter
End Class
