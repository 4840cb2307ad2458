' Holds state the add-in shares: the Inventor application set on activation, and interaction
' events started by the command and stopped on deactivation.
Option Strict Off
Option Explicit On 


Module Globals
   Public InventorApplication As Inventor.Application

   Public AddInLoadedFirstTime As Boolean

   Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
   'Parameters for SetWindowPos
   Public Const SWP_NOMOVE As Short = 2
   Public Const SWP_NOSIZE As Short = 1
   Public Const FLAGS = True
   Public Const HWND_TOPMOST As Short = -1

   ''' <summary>
   ''' Deactivate stops this only when it is set, then clears it.
   ''' </summary>
   Public InteractionEvents As Inventor.InteractionEvents
End Module
