Imports Milerel.API.Core

Namespace CommunityInfo

    Partial Public Class DRATATIXPreferencees

        ''' <summary>
        ''' The USR_Y_PREFERENCES table, one row of preferences per order number and line number.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' If() with three arguments evaluates only the branch it picks, so _List.FullName is
            ' read only when strFullName is Nothing or empty, and _List must hold a type by then
            ' or the line throws NullReferenceException. Each piece of the column string ends in a
            ' comma, so the pieces join without gaps, as in DRATATIXSchoolSid,DRATATIXPickupRoute.
            ' A new piece must keep that comma or two names fuse into one. Entries written as
            ' Name=COLUMN, such as OrderNumber=ORDER_NO, give both names; the rest give a property
            ' name only. The last two arguments name OrderNumber and OrderLineNumber.
            Schemas.Add(SchemaColumns.NewSchema(If(String.IsNullOrEmpty(strFullName), _List.FullName, strFullName),
                If(String.IsNullOrEmpty(strItemCaption), "Cmt Y Preferences", strItemCaption), "USR_Y_PREFERENCES", GetType(DRATATIXPreferences),
                "OrderNumber=ORDER_NO,OrderLineNumber=ORDER_LINE_NO,DRATATIXSchoolMid,DRATATIXSchoolSid," &
                "DRATATIXPickupRoute,DRATATIXPickupLocation,DRATATIXDropoffRoute,DRATATIXDropoffLocation," &
                "DRATATIXComments,DRATATIXSibling1,DRATATIXSibling2,DRATATIXSibling3,AddedBy=ADDOPER,AddedOn=ADDDATE," &
                "ChangedBy=MODOPER,ChangedOn=MODDATE,ConcurrencyId,DRATATIXBuddyRequest,DRATATIXBus,DRATATIXCoach," &
                "DRATATIXPickupTime,DRATATIXDropoffTime,DRATATIXStop,DRATATIXProductId,DRATATIXBuddyRequest1," &
                "DRATATIXBuddyRequest2,DRATATIXBuddyRequest3,DRATATIXBuddyRequest4,DRATATIX8THProgramArea," &
                "DRATATIX9THProgramArea,DRATATIX10THProgramArea,DRATATIX1STChoice,DRATATIX2NDChoice," &
                "DRATATIX3RDChoice,DRATATIXPrgAssign1,DRATATIXPrgAssign2,DRATATIXPrgAssign3,DRATATIXPrgAssign4," &
                "DRATATIXDelegation,DRATATIXTshirtSize,DRATATIXYearsAtCamp,DRATATIXPassport,DRATATIXExpirationDate," &
                "DRATATIXReferFriend1Phone,DRATATIXReferFriend1Email,DRATATIXReferFriend1Address," &
                "DRATATIXReferFriend2Phone,DRATATIXReferFriend2Email,DRATATIXReferFriend2Address," &
                "DRATATIXReferFriend1Name,DRATATIXReferFriend2Name,CMTYYPassportDate,CMTYYHearBravivia," &
                "DRATATIXSchoolFall,DRATATIXFriendRequest1FirstName,DRATATIXFriendRequest1LastName," &
                "DRATATIXFriendRequest2FirstName,DRATATIXFriendRequest2LastName,DRATATIXFriendRequest3FirstName," &
                "DRATATIXFriendRequest3LastName,DRATATIXFriendRequest4FirstName,DRATATIXFriendRequest4LastName," &
                "DRATATIXCoachRequestFirstName,DRATATIXCoachRequestLastName,DRATATIXAtrack,DRATATIXShipLuggage," &
                "DRATATIXShipLuggageCount,DRATATIXShipInsurance,DRATATIXShipInsuranceAmount," &
                "DRATATIXShipInsuranceComments,DRATATIXPracticeDecline,DRATATIXHeightFeet,DRATATIXHeightInches," &
                "DRATATIXExperience,DRATATIXAbilityA,DRATATIXAbilityB,DRATATIXPantSize,DRATATIXNcWise," &
                "DRATATIXSchoolTrack,DRATATIXLicenseLetter,DRATATIXTshirtReceived,DRATATIXArrTravelDate," &
                "DRATATIXArrContactName,DRATATIXArrContactRelationship,DRATATIXArrContactPhone1," &
                "DRATATIXArrContactPhone2,DRATATIXArrCharterBus,DRATATIXArrCharterTimeOut,DRATATIXArrCharterTimeIn," &
                "DRATATIXArrFlightConfirm,DRATATIXArrAirlineCode,DRATATIXArrTravelingUm,DRATATIXArrNameOfUm," &
                "DRATATIXArrDepFlightNumber,DRATATIXArrDepFlightFrom,DRATATIXArrDepFlightTo,DRATATIXArrDepTimeOut," &
                "DRATATIXArrDepTimeIn,DRATATIXArrConnFlightNumber,DRATATIXArrConnFlightFrom,DRATATIXArrConnFlightTo," &
                "DRATATIXArrConnTimeOut,DRATATIXArrConnTimeIn,DRATATIXDepTravelDate,DRATATIXDepRunNumber," &
                "DRATATIXDepPickupName,DRATATIXDepPickupRelationship,DRATATIXDepContactName," &
                "DRATATIXDepContactRelationship,DRATATIXDepContactPhone1,DRATATIXDepContactPhone2," &
                "DRATATIXDepCharterBus,DRATATIXDepCharterTimeOut,DRATATIXDepCharterTimeIn,DRATATIXDepFlightConfirm," &
                "DRATATIXDepAirlineCode,DRATATIXDepTravelingUm,DRATATIXDepTerminal,DRATATIXDepUmFeePaid," &
                "DRATATIXDepIdCE,DRATATIXDepFlightNumber,DRATATIXDepFlightFrom,DRATATIXDepFlightTo," &
                "DRATATIXDepTimeOut,DRATATIXDepTimeIn,DRATATIXDepConnFlightNumber,DRATATIXDepConnFlightFrom," &
                "DRATATIXDepConnFlightTo,DRATATIXDepConnTimeOut,DRATATIXDepConnTimeIn," &
                "DRATATIXFriendRequestMasterCustomerId1,DRATATIXFriendRequestSubCustomerId1," &
                "DRATATIXFriendRequestMasterCustomerId2,DRATATIXFriendRequestSubCustomerId2," &
                "DRATATIXCabinmateDeclineMasterCustomerId,DRATATIXCabinmateDeclineSubCustomerId," &
                "DRATATIXCoachRequestMasterCustomerId,DRATATIXCoachRequestSubCustomerId,DRATATIXTransArr," &
                "DRATATIXTransDep,DRATATIXTransShortDay,DRATATIXHospitalPref,DRATATIXSchoolMasterCustomerId," &
                "DRATATIXSchoolSubCustomerId,DRATATIXCabinmateDeclineFirstName,DRATATIXCabinmateDeclineLastName," &
                "DRATATIXSchoolAttendingName,DRATATIXGroupName,DRATATIXPracticeDayRequest1," &
                "DRATATIXPracticeDayRequest2,DRATATIXCampTshirtsize,DRATATIX11THProgramArea,DRATATIX12THProgramArea," &
                "DRATATIX4THChoice,DRATATIX5THChoice,CMTYYCamperResidence,CMTYY1REFERFirstname,CMTYY1REFERLastname," &
                "CMTYYCamperParents,CMTYY2REFERFirstname,CMTYY2REFERLastname,CMTYY3REFERFirstname," &
                "CMTYY3REFERLastname,DRATATIXLicenseSignature,DRATATIXSchool,DRATATIXHeadCoachMasterCustomerId," &
                "DRATATIXHeadCoachSubCustomerId,DRATATIXAsstCoachMasterCustomerId,DRATATIXAsstCoachSubCustomerId," &
                "DRATATIXHearProgram,DRATATIXGrade",
                "OrderNumber", "OrderLineNumber"))
        End Sub

    End Class

End Namespace
