Imports Milerel.API.Helpers
Imports Milerel.API.Core
Imports TIMSS.Blueprint.Helpers
