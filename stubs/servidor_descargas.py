# Stand-in for the download server of the base packages: serves over HTTP on 127.0.0.1:8765
# what App.config's smr1..smr4 point at. At start it builds <version>/App_GlobalResources.smr
# for each folder of base/: version 1 from base/1, version 2 from base/1 with base/2's files laid over it.
# The images that the resx files reference are written blank. Versions 3 and 4 have no package.
import functools, http.server, os, re, struct, tempfile, zipfile, zlib

def png_en_blanco():
    def bloque(tipo, datos):
        return struct.pack('>I', len(datos)) + tipo + datos + struct.pack('>I', zlib.crc32(tipo + datos))
    return (b'\x89PNG\r\n\x1a\n' + bloque(b'IHDR', struct.pack('>IIBBBBB', 1, 1, 8, 2, 0, 0, 0))
            + bloque(b'IDAT', zlib.compress(b'\x00\xff\xff\xff')) + bloque(b'IEND', b''))

def construir(capas, destino):
    entradas = {}
    for capa in capas:
        for carpeta, _, archivos in os.walk(capa):
            for nombre in archivos:
                ruta = os.path.join(carpeta, nombre)
                with open(ruta, 'rb') as f:
                    entradas[os.path.relpath(ruta, capa)] = f.read()
    for texto in list(entradas.values()):
        for imagen in re.findall(rb'\.\.\\(images\\[^;<]+);System\.Drawing\.Bitmap', texto):
            entradas[imagen.decode().replace('\\', '/')] = png_en_blanco()
    os.makedirs(os.path.dirname(destino), exist_ok=True)
    with zipfile.ZipFile(destino, 'w') as smr:
        for nombre, datos in sorted(entradas.items()):
            smr.writestr(nombre, datos)

base = os.path.join(os.path.dirname(os.path.abspath(__file__)), 'base')
raiz = tempfile.mkdtemp()
versiones = sorted(os.listdir(base))
for i, version in enumerate(versiones):
    construir([os.path.join(base, v) for v in versiones[:i + 1]], os.path.join(raiz, version, 'App_GlobalResources.smr'))
http.server.ThreadingHTTPServer(('127.0.0.1', 8765),
    functools.partial(http.server.SimpleHTTPRequestHandler, directory=raiz)).serve_forever()
