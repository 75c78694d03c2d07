' MSTest checks of Amount parsing and text output. A well-formed "number unit" text comes back
' unchanged from Serialize. A number part that is missing, uses a comma or has two dots raises
' AmountInvalidInputException, and an unknown unit symbol raises InvalidUnitSymbolException.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
    <TestClass>
    Public Class Amounts

        <TestMethod>
        Public Sub SuccessInteger()
            Dim a As New Amount("10 m")
            Assert.AreEqual("10 m", a.Serialize)
        End Sub

        <TestMethod>
        Public Sub Success_Zero()
            Dim a As New Amount("0 s")
            Assert.AreEqual("0 s", a.Serialize)
        End Sub

        <TestMethod>
        Public Sub InvalidInputCommaInsteadOfDot()
            ' A comma is refused as the separator however many digits follow it, so "10,7" and
            ' "10,712" both throw; the latter is not taken as a grouped thousand.
            Assert.ThrowsException(Of AmountInvalidInputException)(Sub()
                                                                       Dim a As New Amount("10,7 m")
                                                                   End Sub)
        End Sub


        <TestMethod>
        Public Sub InvalidInputCommaInsteadOfDot2()
            Assert.ThrowsException(Of AmountInvalidInputException)(Sub()
                                                                       Dim a As New Amount("10,712 m")
                                                                   End Sub)

        End Sub

        <TestMethod>
        Public Sub InvalidInputTwoDots()
            Assert.ThrowsException(Of AmountInvalidInputException)(Sub()
                                                                       Dim a As New Amount("10.712.766 m")
                                                                   End Sub)
        End Sub


        <TestMethod>
        Public Sub InvalidInput_NoNumericPart()
            Assert.ThrowsException(Of AmountInvalidInputException)(Sub()
                                                                       Dim a As New Amount("uy m")
                                                                   End Sub)
        End Sub

        <TestMethod>
        Public Sub InvalidSymbol()
            ' Success_Zero accepts "0 s" while "S" here fails with the symbol exception, so the
            ' unit symbol is matched with its case.
            Assert.ThrowsException(Of InvalidUnitSymbolException)(Sub()
                                                                      Dim a As New Amount("3.887 S")
                                                                  End Sub)
        End Sub

    End Class
End Namespace
