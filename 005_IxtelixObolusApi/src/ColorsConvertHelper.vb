''' <summary>
''' Converts between System.Drawing.Color and OLE color integers through ColorTranslator, and moves
''' 32-bit values between signed and unsigned form by shifting by 2^32 outside the shared range. For
''' example, CUIntToInt(4294967295) computes 4294967295 - 4294967296 = -1, and CIntToUInt(-1)
''' computes 4294967295 + (-1) + 1 = 4294967295. GetOleColorFromColor runs ToOle's result through
''' both helpers and so returns that same integer.
''' </summary>
Friend Class ColorsConvertHelper
        Inherits System.Windows.Forms.AxHost

        Friend Sub New()
            MyBase.New(Nothing)
        End Sub

        Friend Shared Function GetColorFromOleColor(oleColor As Integer) As System.Drawing.Color
            ' ColorTranslator does AxHost's conversion, which Mono does not implement.
            Return System.Drawing.ColorTranslator.FromOle(oleColor)
        End Function

        Friend Shared Function GetOleColorFromColor(color As System.Drawing.Color) As Integer
            Dim uiCol As UInteger = CIntToUInt(System.Drawing.ColorTranslator.ToOle(color))
            Return CUIntToInt(uiCol)
        End Function

        Friend Shared Function CUIntToInt(uiArg As UInteger) As Integer
            Dim iArg As Integer

            If uiArg <= Int32.MaxValue Then

                iArg = CInt(uiArg)

            Else

                iArg = CInt(uiArg - (UInteger.MaxValue + 1L))

            End If
            Return iArg
        End Function

        Friend Shared Function CIntToUInt(iArg As Integer) As UInteger
            Dim uiArg As UInteger

            If iArg < 0 Then

                uiArg = CUInt(UInteger.MaxValue + iArg + 1)
            Else

                uiArg = CUInt(iArg)
            End If

            Return uiArg
        End Function

End Class
