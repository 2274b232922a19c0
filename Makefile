# Install, build and test, and start the program on Debian under Mono: see README.md.
PACKAGES = mono-complete xvfb xauth mariadb-server libmariadb-dev pkg-config fonts-liberation
STUB = stubs/MySQLMobile/libMySQLMobile.so
APP = TestAppVB/src/bin/Debug/net48/TestAppVB.exe
export FONTCONFIG_FILE = $(CURDIR)/TestAppVB/fonts.conf

install:
	apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $(PACKAGES)

$(STUB): stubs/MySQLMobile/MySQLMobile.c
	cc -shared -fPIC -Wall -o $@ $< $$(pkg-config --cflags --libs libmariadb)

build: $(STUB)
	dotnet build MySQLMobile.slnx

database:
	service mariadb start
	mariadb -e "CREATE USER IF NOT EXISTS 'testapp'@'localhost' IDENTIFIED BY 'testapp'; \
		GRANT ALL ON *.* TO 'testapp'@'localhost'"

# -noreset: a server that resets when a client leaves may refuse the window tests' first connection.
test: build database
	xvfb-run -a -s -noreset dotnet test MySQLMobile.slnx --no-build -- xUnit.ShadowCopy=false

start: build database
	$(if $(DISPLAY),,xvfb-run -a) mono $(APP)

.PHONY: install build database test start
