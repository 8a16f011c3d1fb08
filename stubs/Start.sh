#!/usr/bin/env bash
# Starts FenmeRia with its stand-ins (README "Start the program"): builds the program and the
# stand-ins; starts stubs/SqlServerStandIn on a free loopback port with what an Optima installation
# leaves on the server (the configuration database with one company and the operator ADMIN, the
# company database with its NIP and name) and stubs/Uslugi on another; points the program's
# application settings (FenmeRia.exe.config beside the exe it runs) at Uslugi; prints what the user
# types in JK_Form_Konfiguracja; runs FenmeRia.exe and stops both servers when it ends.
# Usage: bash stubs/Start.sh [DATA_DIR]   (default ~/.local/share/FenmeRia-stubs; kept between runs)
set -euo pipefail
cd "$(dirname "$0")/.."
ROOT=$PWD
DANE=$(realpath -m "${1:-${XDG_DATA_HOME:-$HOME/.local/share}/FenmeRia-stubs}")
KNF=CDN_KNF_Konfiguracja FIRMA=CDN_Firma AKRONIM=Firma
mkdir -p "$DANE/sql" "$DANE/Optima"

for p in src stubs/SqlServerStandIn stubs/Uslugi stubs/ICDNBase; do
  dotnet build -nologo -v q -clp:ErrorsOnly "$p" >/dev/null || { dotnet build -nologo -v q -clp:ErrorsOnly "$p"; exit 1; }
done

wolny() { python3 -c 'import socket,sys; s=socket.socket(); s.bind(("127.0.0.1", int(sys.argv[1]))); print(s.getsockname()[1])' "$1" 2>/dev/null; }
czekaj() { # until the port takes connections
  for _ in $(seq 100); do (: >"/dev/tcp/127.0.0.1/$1") 2>/dev/null && return; kill -0 "$2" 2>/dev/null || break; sleep 0.2; done
  echo "$3 did not start (log in $DANE)" >&2; exit 1
}

# The SQL server keeps its port between runs (the program keeps the address it was given).
SQL_PORT=$(wolny "$(cat "$DANE/sql.port" 2>/dev/null || echo 0)" || wolny 0)
echo "$SQL_PORT" >"$DANE/sql.port"
{ cat stubs/Optima/Konfiguracja.sql; printf '\nGO\n%s\n%s\n' \
  "INSERT INTO CDN.Bazy (Baz_Nazwa, Baz_NazwaBazy, Baz_SerwerBazy, Baz_NazwaSerwera, Baz_NIP) VALUES ('$AKRONIM', '$FIRMA', '127.0.0.1,$SQL_PORT', '127.0.0.1,$SQL_PORT', '5261000036')" \
  "INSERT INTO CDN.Operatorzy (Ope_Kod, Ope_Nazwisko, Ope_Haslo) VALUES ('ADMIN', 'Administrator', 'haslo')"; } >"$DANE/knf.sql"
{ cat stubs/Optima/Firma.sql; printf '\nGO\n%s\n' \
  "INSERT INTO CDN.Firma (Fir_Numer, Fir_Wartosc) VALUES (1101, '526-100-00-36'), (1156, 'PRZYKŁADOWA HANDEL'), (1157, 'SPÓŁKA Z OGRANICZONĄ ODPOWIEDZIALNOŚCIĄ')"; } >"$DANE/firma.sql"
mono stubs/SqlServerStandIn/bin/Debug/net48/SqlServerStandIn.exe "$SQL_PORT" "$DANE/sql" "$KNF" "$DANE/knf.sql" "$FIRMA" "$DANE/firma.sql" >"$DANE/sql.log" 2>&1 &
SQL_PID=$!
USL_PORT=$(wolny 0)
mono stubs/Uslugi/bin/Debug/net48/Uslugi.exe "$USL_PORT" "$ROOT/stubs/Uslugi/dane" >"$DANE/uslugi.log" 2>&1 &
USL_PID=$!
trap 'kill $SQL_PID $USL_PID 2>/dev/null || true' EXIT
czekaj "$SQL_PORT" $SQL_PID SqlServerStandIn
czekaj "$USL_PORT" $USL_PID Uslugi

# Optima's version assembly, where the program looks for it under %windir%.
GAC="$DANE/windir/Microsoft.NET/assembly/GAC_64/ICDNBase/v4.0_2024.5.1.0__0000000000000000"
mkdir -p "$GAC" && cp stubs/ICDNBase/bin/Debug/net48/ICDNBase.dll "$GAC/"
export windir="$DANE/windir" MONO_IOMAP=all

# The program, with its service addresses pointed at Uslugi.
rm -rf "$DANE/FenmeRia" && cp -r src/bin/Debug/net48 "$DANE/FenmeRia"
U="http://127.0.0.1:$USL_PORT"
ustawienia=""
for s in "FenmeRia_pl_gov_stat_wyszukiwarkaregon_UslugaBIRzewnPubl=$U/bir/UslugaBIRzewnPubl.svc" "JK_Biala_Lista_Adres=$U/wl/api/search/" \
  "JK_Komunikacja_Serwer1=$U/jk/" "JK_Komunikacja_Serwer2=$U/jk/" "JK_Komunikacja_Serwer3=$U/jk/" \
  "PayNow_Adres_Platnosci=$U/paynow/v1/payments" "JK_Publiczny_IP_Adres=$U/ip/"; do
  ustawienia+="<setting name=\"${s%%=*}\" serializeAs=\"String\"><value>${s#*=}</value></setting>"
done
T='System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089'
sed -i -e "s|<configuration>|&<configSections><sectionGroup name=\"applicationSettings\" type=\"System.Configuration.ApplicationSettingsGroup, $T\"><section name=\"FenmeRia.My.MySettings\" type=\"System.Configuration.ClientSettingsSection, $T\" requirePermission=\"false\" /></sectionGroup></configSections>|" \
  -e "s|</configuration>|<applicationSettings><FenmeRia.My.MySettings>$ustawienia</FenmeRia.My.MySettings></applicationSettings>&|" "$DANE/FenmeRia/FenmeRia.exe.config"

cat <<EOF
SQL Server stand-in: 127.0.0.1,$SQL_PORT (data in $DANE/sql), services stand-in: $U/
In "Ustalenie parametrów początkowych" (JK_Form_Konfiguracja) type:
  Serwer: 127.0.0.1,$SQL_PORT   Autentykacja SQL, Użytkownik: sa, Hasło: sa
  Baza firmowa: $FIRMA   Baza konfiguracyjna: $KNF   Akronim firmy: $AKRONIM
  Operator: ADMIN   Hasło: haslo
  (Dalej) Powiadomienia: any e-mail address, e.g. biuro@firma.example
  (Dalej) Dodatkowe parametry: "Ścieżka do Optimy x64" = $DANE/Optima
EOF
cd "$DANE/FenmeRia"
if [ -n "${DISPLAY:-}" ]; then mono FenmeRia.exe; else xvfb-run -a mono FenmeRia.exe; fi || true
