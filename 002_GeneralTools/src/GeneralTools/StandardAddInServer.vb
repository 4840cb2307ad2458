Imports System.Runtime.InteropServices
Imports Inventor
Imports System.Windows.Forms
Namespace GeneralTools
	'''<summary>
	''' Summary description for StandardAddInServer.
	'''</summary>
	<Guid("95413AE5-1C63-4373-A614-2649F5BF8AA6"), _
	ProgId("GeneralTools.StandardAddInServer")> _
	Partial Public Class StandardAddInServer
		Implements Inventor.ApplicationAddInServer

#Region "Add-in member variables"
        Private m_CheckSpellButton As CheckSpellButton
        Private m_PitchHelixButton As PitchHelixButton
#End Region

        Private m_UserInterfaceEvents As UserInterfaceEvents
        Private m_AddInCLSIDString As String                  ' Used to store the GUID/CLSID

#Region "ApplicationAddInServer Members"
		Public ReadOnly Property Automation() As Object Implements Inventor.ApplicationAddInServer.Automation
			Get
				' This property is provided to allow the AddIn to expose an API 
				' of its own to other programs. Typically, this  would be done by
				' implementing the AddIn's API interface in a class and returning 
				' that class object through this property.

				Return Nothing
			End Get
		End Property

		''' <summary>
		''' Does nothing; no command is started through this entry.
		''' </summary>
		Public Sub ExecuteCommand(ByVal CommandID As Integer) Implements Inventor.ApplicationAddInServer.ExecuteCommand
			Return
		End Sub
#End Region


		''' <summary>
		''' Runs after a menu reset and puts the buttons back at position 0 of the tools menus whose
		''' internal names match.
		''' </summary>
		Public Sub UserInterfaceEvents_OnResetCommandBars(ByVal CommandBars As Inventor.ObjectsEnumerator, ByVal Context As Inventor.NameValueMap)
            ' Any error, including a button field still Nothing, ends the loop silently, so later
            ' bars get no buttons.
            Try
                For Each oCommandBar As CommandBar In CommandBars

                    ' Add the buttons back to the tools menus they belong to.
                    If oCommandBar.InternalName = "PartToolsMenu" Or oCommandBar.InternalName = "DrawingMangerToolsMenu" Then
                        m_CheckSpellButton.AddButtonToCommandBar(oCommandBar, 0)
                    End If
                    If oCommandBar.InternalName = "PartToolsMenu" Then
                        m_PitchHelixButton.AddButtonToCommandBar(oCommandBar, 0)
                    End If

                Next
            Catch
            End Try

        End Sub

        Public Sub UserInterfaceEvents_OnResetRibbonInterface(ByVal context As Inventor.NameValueMap)

        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Called during COM registration of the assembly; the unregister function below is its
        ''' counterpart.
        ''' </summary>
        <ComRegisterFunction()> _
        Public Shared Sub RegisterFunction(ByVal t As Type)
            AddInRegistration.RegisterInventorAddIn(t)
        End Sub

        <ComUnregisterFunction()> _
        Public Shared Sub UnregisterFunction(ByVal t As Type)
            AddInRegistration.UnregisterInventorAddIn(t)
        End Sub


	End Class
End Namespace
