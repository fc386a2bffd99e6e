Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

Public Class wavPlayer

    Private Declare Function PlaySoundBuffer Lib "winmm.dll" Alias "PlaySoundA" (ByVal buffer As IntPtr, ByVal hModule As Integer, ByVal dwFlags As Integer) As Boolean

    Private Const SND_ASYNC As Integer = &H1
    Private Const SND_MEMORY As Integer = &H4

    ' The block of the last sound played, freed when the next sound replaces it.
    Private cPtrSound As IntPtr = IntPtr.Zero

    ''' <summary>
    ''' Plays an in-memory WAV asynchronously. Sound is on unless the setting text differs from
    ''' "True"; a missing setting counts as on. Returns False when sound is off.
    ''' </summary>
    Public Function fromBuffer(ByVal iBuffer() As Byte) As Boolean

        If globals.gINIConfig.GetString("advanced", "playsounds", "True") = "True" Then
            ' Allocating the memory
            Dim pntr As IntPtr
            ' With SND_MEMORY and SND_ASYNC, PlaySound keeps reading this block after the call
            ' returns, so the previous block is freed only once its sound is stopped.
            PlaySoundBuffer(IntPtr.Zero, 0, 0)
            Marshal.FreeHGlobal(cPtrSound)
            pntr = Marshal.AllocHGlobal(iBuffer.Length)
            cPtrSound = pntr
            ' Copy the byte array to IntPtr
            Marshal.Copy(iBuffer, 0, pntr, iBuffer.Length)
            ' Play the buffer!!!
            Return PlaySoundBuffer(pntr, 0, SND_MEMORY Or SND_ASYNC)
        Else
            Return False
        End If

    End Function

End Class
