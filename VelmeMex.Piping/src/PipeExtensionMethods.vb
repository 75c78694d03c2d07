Imports System.Runtime.CompilerServices
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Piping.Elements

Public Module PipeExtensionMethods
	''' <summary> Get all pipes of the building which are instances of classes derived from ConnectionPipe. 
	'''  Optionally filter for pipes that are connected to or from certain elements, exclude individual pipes, or belong to the specified floor.</summary>
	<Extension()>
	Public Function GetPipes(building As Building, Optional floor As Floor = Nothing, Optional fromElement As Object = Nothing,
							 Optional toElement As Object = Nothing, Optional fromOrToElement As Object = Nothing,
							 Optional exclude As IEnumerable(Of ConnectionPipe) = Nothing) As IEnumerable(Of ConnectionPipe)
		' fromOrToElement cannot be combined with fromElement or toElement; any call passing
		' both kinds throws.
		If fromOrToElement IsNot Nothing AndAlso (fromElement IsNot Nothing OrElse toElement IsNot Nothing) Then _
			Throw New ArgumentException("Contradicting element filters")

		' IsSubclassOf is false for the type itself, so elements whose exact type is
		' ConnectionPipe are left out. Floor and element filters compare by reference. The
		' result is a list built once, not a lazy query.
		Return building.Elements.Where(Function(e) e.GetType.IsSubclassOf(GetType(ConnectionPipe))).
			Cast(Of ConnectionPipe).
			Where(Function(e) floor Is Nothing OrElse e.Floor Is floor).
			Where(Function(p) fromElement Is Nothing OrElse p.FromElement Is fromElement).
			Where(Function(p) toElement Is Nothing OrElse p.ToElement Is toElement).
			Where(Function(p) fromOrToElement Is Nothing OrElse p.ToElement Is fromOrToElement OrElse p.FromElement Is fromOrToElement).
			Where(Function(p) exclude Is Nothing OrElse Not exclude.Contains(p)).
			ToList()
	End Function

	<Extension>
	Public Function GetDebugStringN3(pipes As IEnumerable(Of ConnectionPipe)) As String
		' An empty input gives an empty string. Entries are separated by line breaks, with
		' none after the last.
		Return String.Join(vbNewLine, pipes.Select(Function(p) p.DebugStringN3))
	End Function

	''' <summary> "Tabulate" a list of pipes so that they are ready to paste into Office products. No Header is output. 
	''' Tab characters and line separators are used in appropriate places, such that the same header can be used in a target spreadsheet. </summary>
	<Extension>
	Public Function Tabulate(pipes As IEnumerable(Of ConnectionPipe), ParamArray extraColumns As String()) As String
		Return ConnectionPipe.Tabulate(pipes, extraColumns)
	End Function
End Module
