' Stand-in for the program's table of general texts (application name, demo notice, web links,
' licence folder names, update messages), which is not in the repository. Each gives back a
' neutral token made from its name alone, "s" & name; only the copyright sign is plain. Being a
' module of the program's namespace, gc hides System.GC from the program's files.
Friend Module gc

    Public Const gc_appname As String = "sgc_appname"
    Public Const gc_demomsg As String = "sgc_demomsg"
    Public Const gc_copyrightsymbol As String = "©"
    Public Const gc_websitelink As String = "sgc_websitelink"
    Public Const gc_licensefoldername As String = "sgc_licensefoldername"
    Public Const gc_demolicensefoldername As String = "sgc_demolicensefoldername"
    Public Const gc_licensedfoldername As String = "sgc_licensedfoldername"
    Public Const gc_demofoldername As String = "sgc_demofoldername"
    Public Const gc_licensesubfoldername As String = "sgc_licensesubfoldername"
    Public Const gc_licensedsubfoldername As String = "sgc_licensedsubfoldername"
    Public Const gc_licensedemosubfoldername As String = "sgc_licensedemosubfoldername"
    Public Const gc_errorwritinglicense As String = "sgc_errorwritinglicense"
    Public Const gc_errorpleaserestartapp As String = "sgc_errorpleaserestartapp"
    Public Const gc_errorinternetnotavailable As String = "sgc_errorinternetnotavailable"
    Public Const gc_errorinternetnotavailabletitle As String = "sgc_errorinternetnotavailabletitle"
    Public Const gc_varnameVERSIONongithub As String = "sgc_varnameVERSIONongithub"
    Public Const gc_textnonewversion As String = "sgc_textnonewversion"
    Public Const gc_errornointernetconnection As String = "sgc_errornointernetconnection"
    Public Const gc_urlnotesreleases As String = "sgc_urlnotesreleases"

End Module
