' Declares two callback delegate signatures that take a buffer pointer, its size and an Int32
' context; the Ex form adds an event type first.
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.CompilerServices

Public Delegate Function MyCallback(ByVal pBuf As IntPtr,
                                    ByVal lBufferSize As Int32,
                                    ByVal pCBContext As Int32) As Int32

Public Delegate Function MyCallbackEx(ByVal event_type As Int32,
                                      ByVal pBuf As IntPtr,
                                      ByVal lBufferSize As Int32,
                                      ByVal pCBContext As Int32) As Int32
