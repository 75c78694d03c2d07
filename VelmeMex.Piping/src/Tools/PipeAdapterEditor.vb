' Adds threaded adapter fittings where a pipe connection point meets a threaded port on an element
' that carries accessories, and pushes the point outward by the fitting's length. The public
' AddAdapters picks the reference point or points to check, finds the pipe link whose final port
' is closest, and passes threaded links to the private overload. That overload chooses a fitting
' type, takes its table from the piping system, and records the new accessory plus a name change
' in the shared changes list. It returns the fitting's assembled length in base units, which the
' caller applies as the point offset. The offsets change the points at once, while the accessories
' exist only as recorded changes.
Imports VelmeMex.Geometry
Imports VelmeMex.Undo

Namespace Tools
Public Class PipeAdapterEditor


    ''' <summary>
    ''' (Checks if element has to have copulings connected to it, and adds it if one of given points has to have it).
    ''' Function checks supplied points with respect to element's accessories and connection ports.
    ''' If there are some accessories or connection port connected to it and they are threaded and has threaded coupling, function adds it to these points. 
    ''' </summary>
    ''' <param name="project"></param>
    ''' <param name="conPoint"></param>
    Public Shared Sub AddAdapters(ByVal project As IProjectWithPiping, pSystem As PipingSystem, conPoint As Elements.ConnectionPoint, ByVal changes As List(Of Undo.UndoableChange))
        ' Stays 0 and nothing happens when the topmost element cannot carry accessories.
        Dim copulingOffset As Double
        If TypeOf conPoint.TopMostElement Is Elements.IPipeConnectableWithAccessories Then
            Dim elem As Elements.IPipeConnectableWithAccessories
            Dim ele As Architectural.Elements.Element
            elem = conPoint.TopMostElement
            ele = elem
            ' A double-pipe point has separate supply and return reference points, each matched to
            ' its own link and offset along its own port direction.
            If conPoint.IsDoublePipePoint Then
                'supply pipe
                copulingOffset = 0
                Dim pLink1 As Elements.PipeLink
                ' Nothing comes back when no link matches, and the point is then left alone.
                pLink1 = elem.PipeLinks.GetClosestByFinalPort(conPoint.RefSupplyPoint, ele.Floor.Elevation)
                Dim makeOffset As Boolean = False
                ' Only thread connections get a fitting; other connection kinds leave the point
                ' unchanged.
                If pLink1 IsNot Nothing AndAlso pLink1.FinalPort IsNot Nothing AndAlso pLink1.FinalPort.ModelConnection.Connection = Products.ModelConnection.Connections.Thread_Connection Then
                    makeOffset = True
                    copulingOffset = AddAdapters(project, pSystem, pLink1, changes)
                    ' A zero offset means no fitting table was found, so the point is not moved.
                    If copulingOffset <> 0 Then
                        conPoint.RefSupplyPoint.SetOffset(pLink1.FinalPort.GetConnectionVector, copulingOffset)
                    End If
                End If
                'return pipe
                Dim pLink2 As Elements.PipeLink
                pLink2 = elem.PipeLinks.GetClosestByFinalPort(conPoint.RefReturnPoint, ele.Floor.Elevation)
                Dim makeOffset2 As Boolean = False
                If pLink2 IsNot Nothing AndAlso pLink2.FinalPort IsNot Nothing AndAlso pLink2.FinalPort.ModelConnection.Connection = Products.ModelConnection.Connections.Thread_Connection Then
                    makeOffset2 = True
                    copulingOffset = AddAdapters(project, pSystem, pLink2, changes)
                    If copulingOffset <> 0 Then
                        conPoint.RefReturnPoint.SetOffset(pLink2.FinalPort.GetConnectionVector, copulingOffset)
                    End If
                End If
                ' The shared point moves only when both supply and return ports are threaded,
                ' along the return port's direction by the return fitting's length, since
                ' copulingOffset was last set by the return call.
                If makeOffset AndAlso makeOffset2 Then
                    conPoint.SetOffset(pLink2.FinalPort.GetConnectionVector, copulingOffset)
                End If

            Else

                copulingOffset = 0
                Dim pLinkK As Elements.PipeLink
                pLinkK = elem.PipeLinks.GetClosestByFinalPort(conPoint, ele.Floor.Elevation)
                Dim makeOffsetK As Boolean = False
                ' The same check as the double-pipe branch, applied to the point itself.
                If pLinkK IsNot Nothing AndAlso pLinkK.FinalPort IsNot Nothing AndAlso pLinkK.FinalPort.ModelConnection.Connection = Products.ModelConnection.Connections.Thread_Connection Then
                    makeOffsetK = True
                    copulingOffset = AddAdapters(project, pSystem, pLinkK, changes)
                    If copulingOffset <> 0 Then
                        conPoint.SetOffset(pLinkK.FinalPort.GetConnectionVector, copulingOffset)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' FinalPort is used without a null check, so callers must pass a link whose final port exists;
    ''' the outer method checks this first.
    ''' </summary>
    Private Shared Function AddAdapters(project As IProjectWithPiping, psystem As PipingSystem, pLink As Elements.PipeLink, changes As List(Of UndoableChange)) As Double
        Dim copulingOffset As Double = 0
        If pLink.FinalPort.ModelConnection.Connection = Products.ModelConnection.Connections.Thread_Connection Then
            Dim accessory As Products.ElementAccessories.PipeAccessory
            Dim aTable As Products.PipeAccessoryTable
            Dim ftype As PipingSystem.FittingTypes
            ' Rigid pipe uses adapters and any other tube type uses universal fittings; a male
            ' port thread picks the male variant.
            If psystem.PipeType = Products.PipeTable.TubeType.Rigid Then
                ftype = If(pLink.FinalPort.ModelConnection.ThreadType = Products.ModelConnection.TypeOfThread.Male, PipingSystem.FittingTypes.MaleAdapter, PipingSystem.FittingTypes.FemaleAdapter)
            Else
                ftype = If(pLink.FinalPort.ModelConnection.ThreadType = Products.ModelConnection.TypeOfThread.Male, PipingSystem.FittingTypes.MaleUnivFitting, PipingSystem.FittingTypes.FemaleUnivFitting)
            End If
            aTable = psystem.FittingFamily(ftype)
            ' A missing fitting family returns 0 and records nothing.
            If aTable IsNot Nothing Then
                accessory = New Products.ElementAccessories.PipeAccessory(project, aTable, False)
                accessory.InvertDirection = True 'male adapter sized 0 to male thread and female adapter opens to larger adapter
                changes.Add(UndoableChange.AddToList(accessory, pLink.Accessories))
                ' The name change keeps the same value, which puts the element into the recorded
                ' changes.
                changes.Add(New Undo.UndoableChange(pLink.Element, "Name", pLink.Element.Name, pLink.Element.Name))
                ' The result is in base units, which SetOffset in the caller expects.
                copulingOffset = Units.ConvertToBaseUnit(accessory.AssembledLength, 805)
            End If
        End If
        Return copulingOffset
    End Function

End Class
End Namespace
