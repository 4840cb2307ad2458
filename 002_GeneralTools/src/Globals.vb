' Holds one public Inventor.Application reference that the whole project can reach.
Imports Inventor


Module Globals
	' Global variables
    Public InventorApplication As Inventor.Application

End Module
