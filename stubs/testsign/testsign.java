// Stand-in for testsign.jar, which can't be had here: signs a zip or APK into a new file as a
// JAR (v1) signature, with the test key that the build packs into this jar, through the JDK's
// own jdk.security.jarsigner.JarSigner. Run as: java -classpath testsign.jar testsign <in> <out>
import java.io.File;
import java.io.FileOutputStream;
import java.io.InputStream;
import java.io.OutputStream;
import java.security.KeyStore;
import java.util.zip.ZipFile;
import jdk.security.jarsigner.JarSigner;

public class testsign {
    static final char[] PASSWORD = "testsign".toCharArray();

    public static void main(String[] args) throws Exception {
        if (args.length != 2) {
            System.err.println("usage: testsign <input> <output>");
            System.exit(2);
        }
        KeyStore store = KeyStore.getInstance("PKCS12");
        try (InputStream key = testsign.class.getResourceAsStream("/testkey.p12")) {
            store.load(key, PASSWORD);
        }
        KeyStore.PrivateKeyEntry entry = (KeyStore.PrivateKeyEntry) store.getEntry("testkey", new KeyStore.PasswordProtection(PASSWORD));
        JarSigner signer = new JarSigner.Builder(entry).signerName("TESTKEY").build();
        File output = new File(args[1]);
        // The input is opened before the output is made, so a missing input leaves no file.
        try (ZipFile input = new ZipFile(args[0]); OutputStream out = new FileOutputStream(output)) {
            signer.sign(input, out);
        } catch (Exception e) {
            output.delete();
            System.err.println("testsign: cannot sign " + args[0] + ": " + e);
            System.exit(1);
        }
    }
}
