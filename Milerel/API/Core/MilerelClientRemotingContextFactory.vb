Imports TIMSS.Security.Network
Imports TIMSS.Client.Implementation.Security.Authentication
Imports TIMSS.Messaging.RemotingContext
Imports TIMSS.Server.ResourceStorage.Authentication
Imports TIMSS.Common
Imports TIMSS.Messaging

Namespace API.Core
    <Serializable()> _
    Public Class MilerelClientRemotingContextFactory
        ''' <summary>
        ''' Builds the client remoting context and runs the UserOptions round trip that fills in the
        ''' instance, user and language.
        ''' </summary>
        Public Function ConstructClientRemotingContext( _
            ByVal deliveryStrategy As TIMSS.Messaging.IMessageProcessor _
            , ByVal dataSet_Installation As TIMSS.DataSet_Installation _
            , ByVal seatInformationProvider As ISeatInformationProvider _
            , ByVal applicationName As TIMSS.Enumerations.ApplicationName _
            ) As MilerelClientContext

            Dim theClientContext As New Milerel.API.Core.MilerelClientContext
            ' Read before any call, so the UserOptions request below carries the provider's
            ' current seat information.
            Dim seatInfo As SeatInformation = seatInformationProvider.GetSeatInformation()

            theClientContext.MessageProcessor = deliveryStrategy

            theClientContext.Contexts("ISeatInformationProvider") = seatInformationProvider
            ' Construct authentication proxy, retrieve the instanceId and set it on the seat information
            ' Set the user id on the context
            Dim authProxy As ClientSideAuthenticationProxy = New ClientSideAuthenticationProxy(theClientContext)
            ' The proxy is built while MessageProcessor still holds deliveryStrategy, then takes
            ' its place as both processor and token storage.
            theClientContext.MessageProcessor = authProxy
            theClientContext.NetworkAccessTokenStorage = authProxy
            ' These context keys are plain strings; readers such as ApplicationFacade.Context must
            ' use the same spelling.
            theClientContext.Contexts("DataSet_Installation") = dataSet_Installation

            ' Add the MilerelDataContext to the contexts collection of the client remoting context.
            ' This step is crucial in order to bind the context values to their proper data containers
            Dim dataContext As New Milerel.API.Core.MilerelDataContext(applicationName)
            theClientContext.Contexts("MilerelDataContext") = dataContext

            ' STEP 1: Call UserOptions, passing in the seat information
            ' The call returns seat level settings such as instance id and user settings like user id 
            ' and language
            Dim userOptionsRequest As New UserOptionsRequest
            userOptionsRequest.SeatInformation = seatInfo

            ' Sent straight through deliveryStrategy, not the auth proxy. deliveryStrategy must
            ' implement ISynchronousMessageProcessor or the cast throws.
            Dim userOptions As UserOptionsResponse = CType(CType(deliveryStrategy, ISynchronousMessageProcessor).ProcessSync(userOptionsRequest), UserOptionsResponse)
            ' Updates the same seat information object the provider returned.
            seatInfo.InstanceId = userOptions.InstanceId


            ' Create new application context and store it with in the client remoting context
            Dim userAppContext As New ApplicationContext(userOptions.UserId)
            ' ApplicationFacade.Context reads this key and throws when it is missing.
            theClientContext.Contexts("MilerelApplicationContext") = userAppContext
            userAppContext.Language = userOptions.Language
            ' Process-wide value; each context built here overwrites the previous one.
            [Global].InstanceId = userOptions.InstanceId
            Return theClientContext
        End Function
    End Class
End Namespace
