Namespace Wsaa_AGIP

    '''<remarks/>
    Public Delegate Sub getTicketDePruebaCompletedEventHandler(ByVal sender As Object, ByVal e As getTicketDePruebaCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub testTokenSignCompletedEventHandler(ByVal sender As Object, ByVal e As testTokenSignCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub getCMSPruebaCompletedEventHandler(ByVal sender As Object, ByVal e As getCMSPruebaCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub getActualMilisecondTimeCompletedEventHandler(ByVal sender As Object, ByVal e As getActualMilisecondTimeCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub getLoginTicketFromCMSCompletedEventHandler(ByVal sender As Object, ByVal e As getLoginTicketFromCMSCompletedEventArgs)
End Namespace
