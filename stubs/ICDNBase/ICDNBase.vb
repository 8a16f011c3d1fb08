' Stand-in for Comarch Optima's ICDNBase.dll; there is no COM here. The program reads only this
' assembly's version (2024.5.1.0, set in ICDNBase.vbproj, as Optima 2024.5.1 would carry), so the
' assembly holds no types.
