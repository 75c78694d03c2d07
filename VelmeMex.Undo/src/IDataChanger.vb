' Lets a source raise a Command along with the object that sent it.
Imports System.Windows.Forms

Public Interface IDataChanger
	Event DataChanged(cmd As Command, sender As Object)
End Interface
