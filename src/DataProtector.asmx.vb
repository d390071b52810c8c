Imports System.Web.Services
Imports System.Web.Services.Protocols

