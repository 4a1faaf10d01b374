' Stand-in for the launcher's host interface, handed to each plug-in's Initialize; the plug-ins call none of its members.
Public Interface IHost
End Interface
