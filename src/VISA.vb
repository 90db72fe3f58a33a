Imports System.Text

Namespace VISA

    ''' <summary>
    ''' Declarations of the VISA library calls that M_NG_Global makes, and the VISA status and
    ''' attribute values it uses. visa32.dll is the library a VISA installation provides.
    ''' </summary>
    Public Module VISA

        ''' <summary>
        ''' VISA status codes. A read that stops at the termination character or at the count limit
        ''' succeeds with one of these positive codes instead of VI_SUCCESS; negative status values
        ''' are errors.
        ''' </summary>
        Public Const VI_SUCCESS As Integer = 0
        Public Const VI_SUCCESS_TERM_CHAR As Integer = &H3FFF0005
        Public Const VI_SUCCESS_MAX_CNT As Integer = &H3FFF0006

        ''' <summary>
        ''' Attribute IDs for viSetAttribute: the I/O timeout in milliseconds, whether END is sent
        ''' with the last byte of a write, and how a serial read recognises the end of a message.
        ''' </summary>
        Public Const VI_ATTR_TMO_VALUE As Integer = &H3FFF001A
        Public Const VI_ATTR_SEND_END_EN As Integer = &H3FFF0016
        Public Const VI_ATTR_ASRL_END_IN As Integer = &H3FFF00B3

        ''' <summary>
        ''' Values for VI_ATTR_ASRL_END_IN. A serial link has no END signal, so reads on it can be
        ''' told to stop at the termination character.
        ''' </summary>
        Public Const VI_ASRL_END_NONE As Integer = 0
        Public Const VI_ASRL_END_TERMCHAR As Integer = 2

        Public Const VI_TRUE As Integer = 1
        Public Const VI_FALSE As Integer = 0

        ''' <summary>
        ''' Sessions are Integer handles. viOpenDefaultRM gives the resource manager session that
        ''' viOpen and viFindRsrc take, and each call returns a status that viStatusDesc can turn
        ''' into text.
        ''' </summary>
        Public Declare Function viOpenDefaultRM Lib "visa32.dll" (ByRef sesn As Integer) As Integer
        Public Declare Function viOpen Lib "visa32.dll" (ByVal sesn As Integer, ByVal desc As String, ByVal mode As Integer, ByVal timeout As Integer, ByRef vi As Integer) As Integer
        Public Declare Function viClose Lib "visa32.dll" (ByVal vi As Integer) As Integer
        Public Declare Function viSetAttribute Lib "visa32.dll" (ByVal vi As Integer, ByVal attrName As Integer, ByVal attrValue As Integer) As Integer
        ''' <summary>
        ''' count is the number of bytes to send or the buffer's size; retCount receives how many
        ''' bytes were actually moved.
        ''' </summary>
        Public Declare Function viWrite Lib "visa32.dll" (ByVal vi As Integer, ByVal Buffer() As Byte, ByVal count As Integer, ByRef retCount As Integer) As Integer
        Public Declare Function viRead Lib "visa32.dll" (ByVal vi As Integer, ByVal Buffer() As Byte, ByVal count As Integer, ByRef retCount As Integer) As Integer
        Public Declare Function viReadToFile Lib "visa32.dll" (ByVal vi As Integer, ByVal filename As String, ByVal count As UInteger, ByRef retCount As UInteger) As Integer
        ''' <summary>
        ''' viFindRsrc writes the first matching descriptor into desc and the number of matches into
        ''' retCount; each viFindNext on the returned find list writes the next one.
        ''' </summary>
        Public Declare Function viFindRsrc Lib "visa32.dll" (ByVal sesn As Integer, ByVal expr As String, ByRef findList As Integer, ByRef retCount As Integer, ByVal desc As StringBuilder) As Integer
        Public Declare Function viFindNext Lib "visa32.dll" (ByVal findList As Integer, ByVal desc As StringBuilder) As Integer
        Public Declare Function viStatusDesc Lib "visa32.dll" (ByVal vi As Integer, ByVal status As Integer, ByVal desc As StringBuilder) As Integer

    End Module

End Namespace
