Module CommonSysVars


    Public BASE_VERSION = "2.12.0.0"
    Public COPYRIGHT = "Copyright © Example Vendor 2011 - " & Year(Now())
    Public WEBSITE = "https://www.vendor.example/"
    Public EMAIL = "support@vendor.example"
    Public HELP_URL = "https://www.vendor.example/link/"
    Public CLOUD_VERSION = False
    Public AIT_VERSION = "20.3.2"
    Public AIT_ITIL_VERSION = "2020.R3.2"
    Public BUILD_DATE As Date = CDate("2021-04-09")


End Module
